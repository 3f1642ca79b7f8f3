// Several tests share one key of Mono's registry (HKLM SOFTWARE\RenroTia\adTempus): the test classes run one after another.
[assembly: Xunit.CollectionBehavior(DisableTestParallelization = true)]

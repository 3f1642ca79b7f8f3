' The window tests share Mono's one WinForms loop (and close what Application.OpenForms lists), and
' several tests share Mono's registry: the test classes run one after another.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

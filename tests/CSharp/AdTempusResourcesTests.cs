/*
 * Checks the adTempus resource library against fixed expectations. It covers product strings and
 * token replacement, and lookups of class, field, status and message names, including what unknown
 * keys give. It also covers instance folders, which follow a registry Location value when one is
 * set.
 */
using System.IO;
using Microsoft.Win32;
using RenroTia.adTempus.Resources;
using Xunit;
using RM = RenroTia.adTempus.Resources.ResourceManager;

public class AdTempusResourcesTests
{
    [Fact]
    public void ProductPropertiesReadProductStrings()
    {
        Assert.Equal("adTempus", ProductProperties.ProductName);
        Assert.Equal(@"Software\RenroTia\adTempus\5.0\Jobs", ProductProperties.GetVersionSpecificRegistryPath("Jobs"));
        // Only [ProductName] is replaced; an unknown token stays in the text as written.
        Assert.Equal("adTempus runs [NoSuchToken]", ProductProperties.ReplaceTokens("[ProductName] runs [NoSuchToken]"));
        Assert.False(ProductProperties.HasAdditionalFeature("Anything"));
    }

    [Fact]
    public void SectionsResolveKeysWithFallbacksAndCase()
    {
        Assert.Equal("Job Queue", RM.GetClassName("JobQueue"));
        Assert.Equal("Match Text", RM.GetFieldName("ComputerMonitor", "MatchText"));
        Assert.Equal("Name", RM.GetFieldName("Job", "Name"));
        // An unknown field name comes back unchanged, while an unknown message or script template
        // gives an empty string.
        Assert.Equal("NoSuchField", RM.GetFieldName("NoSuchField"));
        // LowerFirstLetter lowers only the first character, so the later words keep their
        // capitals.
        Assert.Equal("waiting For Trigger", RM.GetStringResource("JobStatuses", "WaitingForTrigger", TextCase.LowerFirstLetter));
        Assert.Equal("Job Started", RM.GetString("ResponseEvents", "JobStarted"));
        Assert.Equal("", RM.GetMessage("NoSuchMessage", 1));
        Assert.Equal("", RM.GetScriptTemplate("NoSuchTemplate.vb"));
    }

    [Fact]
    public void InstancePathsComeFromTheRegistryFirst()
    {
        string key = ProductProperties.GetInstanceRegistryPath("TestInstance");
        string location = Path.Combine(Path.GetTempPath(), "adtinstance");
        // With no Location value for Other, the data path falls back to one ending in
        // instances/Other/data; once a Location is set, as below, the data folder is bin under it.
        Assert.EndsWith(Path.Combine("instances", "Other", "data"), ProductProperties.GetInstanceDataPath("Other"));
        // The value goes under HKLM before the lookups, and the finally removes the whole key tree
        // so that later tests see no such instance.
        using (RegistryKey k = Registry.LocalMachine.CreateSubKey(key)) k.SetValue("Location", location);
        try
        {
            Assert.Equal(Path.Combine(location, "logs"), ProductProperties.GetInstancePath("TestInstance", "logs"));
            Assert.Equal(Path.Combine(location, "bin"), ProductProperties.GetInstanceDataPath("TestInstance"));
        }
        finally { Registry.LocalMachine.DeleteSubKeyTree(key); }
    }
}

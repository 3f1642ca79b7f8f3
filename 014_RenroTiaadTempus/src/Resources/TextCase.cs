namespace RenroTia.adTempus.Resources
{
    /// <summary>
    /// Letter-case option for ResourceManager.GetStringResource.
    /// </summary>
    public enum TextCase
    {
        Unspecified,
        LowerFirstLetter,
        TitleCase,
        CapitalizeFirstLetter
    }
}

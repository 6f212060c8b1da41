namespace Torvozo.Services {

    /// <summary>
    /// Says whether XML is given as the string itself or as a file path.
    /// </summary>
    public enum XmlMediumEnum {
        XmlString = 0,
        FilePath = 1,
    }
}

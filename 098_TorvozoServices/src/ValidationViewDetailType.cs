namespace Torvozo.Services {

    /// <summary>
    /// Kind of detail a validation result carries: none, a string or a file.
    /// </summary>
    public enum ValidationViewDetailType {
        None = 0,
        String = 1,
        File = 2,
    }
}

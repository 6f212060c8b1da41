namespace Torvozo.Services{
    /// <summary>
    /// Sort direction passed to IObjectPadService.SetSortDirection, with None as the zero value.
    /// </summary>
    public enum SortEnum {
        None = 0,
        Ascending = 1,
        Descending = 2,
    }
}

/*
 * Grid-wide functions whose rights IObjectPadService.GetObjectPadRight checks for a login, from
 * selection to reports.
 */
namespace Torvozo.Services {

    public enum ObjectPadFunctionEnum {
        Selection = 0,
        AdditionalFilters = 1,
        UseWaitingForm = 2,
        Creation = 3,
        Duplication = 4,
        Removal = 5,
        Opening = 6,
        UsePageNavigation = 7,
        MultiSort = 8,
        GridReport = 9,
        SheetReport = 10,
    }
}

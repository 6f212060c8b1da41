/*
 * Declares the contract behind a paged grid of objects and the single object opened from it. It
 * covers rights checks, one-object actions, paging, sorting, filters and additional criteria,
 * saved settings and Crystal Reports output. Most members take a LoginView, and calls that change
 * state return a ValidationView. Sorts, filters and additional-filter attributes each follow the
 * same Set, Save and Retrieve pattern.
 */
using Torvozo.Helpers.Views;
using CrystalDecisions.CrystalReports.Engine;
using System.Data;

namespace Torvozo.Services {

    public interface IObjectPadService {

        /// <summary>
        /// Rights are asked at two levels: for a grid-wide function here, and for one given object
        /// and action in GetObjectRight.
        /// </summary>
        ValidationView GetObjectPadRight(LoginView login, ObjectPadFunctionEnum function);
        ValidationView GetObjectRight(LoginView login, ShortView shortObject, ObjectFunctionEnum function);

        // Objet Ad'pad courant

        BaseView GetFullView(LoginView login, string id);
        ShortView GetShortView(LoginView login, string id);

        BaseView DuplicateObject(LoginView login, BaseView baseObject);
        ValidationView RemoveObject(LoginView login, BaseView baseObject);
        ValidationView UpdateObject(LoginView login, BaseView baseObject);

        // Grille des objets Ad'pad (DataGridView/DataTable)

        DataTable GetDataTable(LoginView login, int currentPageNumber);
        ColumnToDisplayView[] GetColumnsToDisplay();

        int GetObjectsQuantity(LoginView login, bool filtered);
        int GetPagesQuantity(LoginView login);
        int GetPageFromObject(LoginView login, string objectId);

        ValidationView SetLimitation(LoginView login, ObjectPadLimitationView limitation);

        SortView[] GetDefaultColumnsToSort();
        /// <summary>
        /// This is the only sort member without a LoginView, so its signature does not tie it to a
        /// user.
        /// </summary>
        ValidationView SetSortDirection(string columnName, SortEnum sortDirection);
        ValidationView SaveSorts(LoginView login, SortView[] sorts);
        SortView[] RetrieveSorts(LoginView login);

        // Filtres de la grille des objets Ad'pad

        ShortView[] GetFilterItems(LoginView login, string columnName);
        DateRangeFilterView GetFilterDateRange(LoginView login, string columnName);

        /// <summary>
        /// The interface alone does not say whether Set persists anything; Save and Retrieve are
        /// the calls named for storing.
        /// </summary>
        ValidationView SetFilters(LoginView login, FilterView[] filters);
        ValidationView SaveFilters(LoginView login, FilterView[] filters);
        FilterView[] RetrieveFilters(LoginView login);

        // Critère supplémentaires de la grille des objets Ad'pad

        AttributeTypeView[] GetAdditionalFiltersAttributeTypes(LoginView login);
        string GetAdditionalFiltersString(LoginView login, AttributeView[] attributes);

        ValidationView SetAdditionalFiltersAttributes(LoginView login, AttributeView[] attributes);
        ValidationView SaveAdditionalFiltersAttributes(LoginView login, AttributeView[] attributes);
        AttributeView[] RetrieveAdditionalFiltersAttributes(LoginView login);

        // Paramètres d'Ad'pad

        ValidationView SaveObjectPadSettings(LoginView login, ObjectPadSettingsView[] settings);
        ValidationView DeleteObjectPadSettings(LoginView login, ObjectPadSettingsView[] settings);
        ObjectPadSettingsView[] RetrieveObjectPadSettings(LoginView login);

        // Rapports

        ReportDocument GetGridReport(LoginView login);
        /// <summary>
        /// Each ReportView listed here can be passed back to GetAdditionalReport to get its
        /// document.
        /// </summary>
        ReportView[] GetAdditionalReports(LoginView login);
        ReportDocument GetAdditionalReport(LoginView login, ReportView additionalReport);
        ReportDocument GetReportSheet(LoginView login, string id);
    }
}

/*
 * Declares family operations on top of IObjectPadService: creating a FamilyView, listing ShortView
 * items for a family by FamilyDataListEnum, and producing a Crystal Reports members report from a
 * family's ShortView.
 */
using Torvozo.Services;
using CrystalDecisions.CrystalReports.Engine;

namespace Torvozo.CRMServices
{
    public interface IFamilyService : IObjectPadService
    {
        FamilyView CreateNewFamily(LoginView login);

        ShortView[] GetListItem(LoginView login, FamilyView family, FamilyDataListEnum familyDataList);

        ReportDocument GetFamilyMembersReport(LoginView login, ShortView familyShortView);
    }
}

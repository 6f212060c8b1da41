namespace Torvozo.Helpers.Views
{
    // The namespace IObjectPadService.cs imports; the views it uses are in Torvozo.Services.
}

/*
 * Single-object actions whose rights IObjectPadService.GetObjectRight checks for a login.
 */
namespace Torvozo.Services {
    public enum ObjectFunctionEnum {
        Update = 0,
        Duplicate = 1,
        Remove = 2,
    }
}

/*
 * Base touch-screen service that answers null, which the manager's intersection skips, so only
 * overrides that return a ValidationView affect the combined right.
 */
using System.Reflection;

namespace Torvozo.Services
{
    public class TouchScreenService : ITouchScreenService
    {
        #region ITouchScreenService Members

        public virtual ValidationView GetTouchScreenRight()
        {
            if (Torvozo.Helpers.TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(MethodBase.GetCurrentMethod());
            }
            return null;
        }

        #endregion
    }
}

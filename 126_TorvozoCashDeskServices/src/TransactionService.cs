using System.Reflection;
using Torvozo.Helpers;
using Torvozo.Services;

namespace Torvozo.CashDeskServices
{
    /// <summary>
    /// Default transaction provider of the cash desk: it is told when a transaction's persistence
    /// begins and ends, of each product operation added and of the transaction's close. Each call
    /// returns null and traces the call when tracking is on; a provider overrides what it handles.
    /// </summary>
    public class TransactionService
    {
        public virtual ValidationView BeginPersistence(LoginView login, ShiftView shift, TransactionView transaction)
        {
            return NotImplemented(MethodInfo.GetCurrentMethod());
        }

        public virtual ValidationView AddProductOperation(LoginView login, ShiftView shift, TransactionView transaction, ProductOperationView productOperation)
        {
            return NotImplemented(MethodInfo.GetCurrentMethod());
        }

        public virtual ValidationView CloseTransaction(LoginView login, ShiftView shift, TransactionView transaction)
        {
            return NotImplemented(MethodInfo.GetCurrentMethod());
        }

        public virtual ValidationView EndPersistence(bool commit)
        {
            return NotImplemented(MethodInfo.GetCurrentMethod());
        }

        private static ValidationView NotImplemented(MethodBase method)
        {
            if (TraceHelper.UseMethodCallTracking)
            {
                ServicesHelper.TraceMethodNotImplemented(method);
            }
            return null;
        }
    }
}

/*
 * Wraps a batch of designer edits in a transaction that registers itself on the host's
 * Transactions stack. Only the outermost transaction raises the host's opening and opened
 * notifications, and only the closing of the last one raises closing and closed, passing true on
 * commit and false on cancel.
 */
using System;
using System.ComponentModel.Design;
using System.ComponentModel.Design.Serialization;
using System.Security.Permissions;
using System.Windows.Forms;
using System.Diagnostics.CodeAnalysis;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    internal class ActionPadDesignerTransaction : DesignerTransaction
    {
        private DesignerHost _host;

        internal ActionPadDesignerTransaction(DesignerHost host, string description)
            : base(description)
        {
            if (host == null)
            {
                throw new ArgumentNullException("host");
            }

            this._host = host;

            _host.Transactions.Push(this);

            // A count of 1 means no transaction was already open, so nested transactions raise no
            // notifications.
            if (_host.Transactions.Count == 1)
            {
                _host.OnTransactionOpening();
                _host.OnTransactionOpened();
            }
        }


        protected override void OnCommit()
        {

            if (_host != null)
            {

                _host.Transactions.Pop();

                if (_host.Transactions.Count == 0)
                {
                    _host.OnTransactionClosing(true);
                    _host.OnTransactionClosed(true);
                }
                // Clearing the host turns a second commit or cancel into a no-op instead of
                // popping the stack again.
                _host = null;
            }
        }

        protected override void OnCancel()
        {
            if (_host != null)
            {
                _host.Transactions.Pop();

                if (_host.Transactions.Count == 0)
                {
                    _host.OnTransactionClosing(false);
                    _host.OnTransactionClosed(false);
                }
                _host = null;
            }
        }
    }
}

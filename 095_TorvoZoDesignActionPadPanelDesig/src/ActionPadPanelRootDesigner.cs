/*
 * Acts as the root designer of the action pad panel and offers two designer verbs. Rename opens a
 * name-only editor for a selected ActionPadPanel. Show properties passes the current selection to
 * an IPropertyEditorProviderService, which is also what the default action does. Each action looks
 * up its services at call time and does nothing when a service is missing.
 */
using System;
using System.Collections;
using System.ComponentModel.Design;
using System.Diagnostics.CodeAnalysis;
using System.Drawing.Design;
using System.Windows.Forms;
using System.Windows.Forms.Design;
using TorvoZo.Resources;
using TorvoZo.Windows.Forms;
using TorvoZo.Design.Properties;
using System.ComponentModel.Design.Serialization;
using TorvoZo.Design.Dialogs;
using MyXaml4ActionPad.DesignerSupport;
using System.Drawing.Drawing2D;


namespace TorvoZo.Design.ActionPadPanelDesigner
{
    public class ActionPadPanelRootDesigner : DocumentDesigner
    {

        /// <summary>
        /// Displays the IDE properties for selected components.
        /// </summary>
        private void ShowPropertiesOfSelectedComponents()
        {
            ISelectionService selSvc = GetService(typeof(ISelectionService)) as ISelectionService;
            // Both services are fetched on every call, so the selection shown is always the
            // current one.
            IPropertyEditorProviderService propSvc = GetService(typeof(IPropertyEditorProviderService)) as IPropertyEditorProviderService;

            // If either service is unavailable the call silently does nothing.
            if (selSvc != null && propSvc != null)
            {
                // Get the selected components
                ICollection selComponents = selSvc.GetSelectedComponents();

                // Display their properties in the IDE Properties Window using propSvc
                propSvc.ShowProperties(selComponents);
            }
        }
        #region Methods...
        public override void DoDefaultAction()
        {
            ShowPropertiesOfSelectedComponents();
        }
        #endregion //Methods...
        #region AgilePanelDesigner Verbs...
        /// <summary>
        /// A new collection is built on every read, so the labels reflect whatever
        /// Localization.GetText returns at that moment.
        /// </summary>
        public override DesignerVerbCollection Verbs
        {
            get
            {
                DesignerVerbCollection verbs = new DesignerVerbCollection();

                // Add a Mnu_description Name verb
                string verbString = Localization.GetText(
                    Properties.Resources.DesignerCommand_Rename,
                    "ActionPadPanelRootDesigner_DesignerCommand_Rename");

                // The verb's handler is bound here; the label is the first argument.
                verbs.Add(new DesignerVerb(verbString,
                                           new EventHandler(DesignerVerb_EditName)));

                // Add a Mnu_description Show properties verb
                verbString = Localization.GetText(
                    Properties.Resources.DesignerCommand_ShowProperties,
                    "ActionPadPanelRootDesigner_DesignerCommand_ShowProperties");

                verbs.Add(new DesignerVerb(verbString,
                                           new EventHandler(DesignerVerb_ShowProperties)));

                return verbs;
            }
        }

        /// <summary>
        /// The attribute only suppresses an analysis warning and has no effect at run time.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "1", Justification = "All args filled by .NET Framework")]
        private void DesignerVerb_ShowProperties(object sender, EventArgs args)
        {
            ShowPropertiesOfSelectedComponents();
        }

        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "1", Justification = "All args filled by .NET Framework")]
        private void DesignerVerb_EditName(object sender, EventArgs args)
        {
            ISelectionService selSvc = GetService(typeof(ISelectionService)) as ISelectionService;

            if (selSvc != null)
            {
                // Only the primary selection is considered, even when several components are
                // selected.
                Control control = selSvc.PrimarySelection as Control;

                // A primary selection that is not a Control, or is a Control other than an
                // ActionPadPanel, falls through to the message box.
                if (control != null && control is ActionPadPanel)
                {
                    // The using block disposes the modal editor form once the dialog closes.
                    using (NameEditOnlyPropertyGridForm nameEditor = new NameEditOnlyPropertyGridForm(control))
                    {
                        nameEditor.ShowDialog();
                    }

                    // Pending window messages are processed right after the dialog closes, before
                    // the verb returns.
                    Application.DoEvents();
                }
                else
                {
                    // This shows only when a selection service exists; without one the verb does
                    // nothing.
                    MessageBox.Show("Name can only be changed on the root component!");
                }
            }
        }
        #endregion //AgilePanelDesigner Verbs...
    }
}

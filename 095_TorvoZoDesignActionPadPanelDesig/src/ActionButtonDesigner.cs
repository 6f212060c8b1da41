using System;
using System.ComponentModel.Design;
using System.Windows.Forms.Design;
using System.Collections;
using System.ComponentModel;
using TorvoZo.Windows.Forms;
using System.ComponentModel.Design.Serialization;
using TorvoZo.Resources;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    /// <summary>
    /// Designer class of class <see cref="ActionButton"/>.
    /// </summary>
    public class ActionButtonDesigner : ControlDesigner
    {
        /// <summary>
        /// Commands that are used within the context menu
        /// </summary>
        private class ActionButtonCommands
        {
            /// <summary>
            /// Each menu group has its own Guid. The CommandID numbers only need to be unique
            /// within a group, so the size commands and the properties command can both use 1.
            /// </summary>
            private static readonly Guid MenuGroupSize  = new Guid( "7972DEE3-8DBB-4fe7-B236-B87AD897E26B" );
            public  static readonly CommandID SizeTypeCustom   = new CommandID( MenuGroupSize, 1 );
            public  static readonly CommandID SizeTypeNormal   = new CommandID( MenuGroupSize, 2 );
            public  static readonly CommandID SizeTypeLarge    = new CommandID( MenuGroupSize, 3 );
            public  static readonly CommandID SizeTypeBroad    = new CommandID( MenuGroupSize, 4 );

            private static readonly Guid MenuGroupProps = new Guid( "6B114A25-32DD-4744-B88A-9CDB1EA92A03" );
            public  static readonly CommandID ShowProperties = new CommandID( MenuGroupProps, 1 );
        }

        // Property Show*************************************************************************

        private void ShowPropertiesOfSelectedComponents()
        {
            ISelectionService selectionService = GetService(typeof(ISelectionService)) as ISelectionService;
            IPropertyEditorProviderService propertyEditor = GetService(typeof(IPropertyEditorProviderService)) as IPropertyEditorProviderService;
            if( (selectionService != null) && (propertyEditor != null) )
            {
                ICollection selectedComponents = selectionService.GetSelectedComponents();
                propertyEditor.ShowProperties( selectedComponents );
            }
        }

        // *************************************************************************************

        // Features of the designer concerning the designer components***************************

        /// <summary>
        /// Handler for the IDesigner operation  <b>DoDefaultAction</b>.
        /// </summary>
        public override void DoDefaultAction()
        { 
            ShowPropertiesOfSelectedComponents();
        }

        /// <summary>
        /// Получает правила выделения для компонента.
        /// </summary>
        /// <value>Значение свойства <b>SelectionRules</b> типа <see cref="SelectionRules">SelectionRules</see></value>
        public override SelectionRules SelectionRules
        {
            get
            {
                // Default
                SelectionRules selectionRules = SelectionRules.Moveable | SelectionRules.Visible | SelectionRules.TopSizeable | SelectionRules.BottomSizeable | SelectionRules.LeftSizeable | SelectionRules.RightSizeable;

                ActionButton button = this.Control as ActionButton;
                if( button != null )
                {
                    // Only custom-sized buttons may be resized. A button with a preset size keeps
                    // just Moveable and Visible, so the designer shows no sizing handles for it.
                    if( button.PredefinedSize != ActionButton.SizeType.SizeTypeCustom )
                    {
                        selectionRules = SelectionRules.Moveable | SelectionRules.Visible;
                    }
                }

                return selectionRules;
            }
        }
        
        /// <summary>
        /// Получает объект DesignerVerbCollection, содержащий глаголы для текущего компонента к работе.
        /// </summary>
        /// <value>Значение свойства <b>Verbs</b> типа <see cref="System.ComponentModel.Design.DesignerVerbCollection">DesignerVerbCollection</see>.</value>
        public override DesignerVerbCollection Verbs
        {
            get
            {
                // A new collection is built on every get, so the localized verb texts are looked
                // up again each time the verbs are requested.
                DesignerVerbCollection verbs = new DesignerVerbCollection();

                // Set button size to ``normal''
                string text = Localization.GetText( TorvoZo.Design.Properties.Resources.DesignerCommand_SetButtonSizeNormal ,"ActionButtonDesigner_DesignerCommand_SetButtonSizeNormal");
                // All four size verbs share one handler. The handler tells them apart only by the
                // CommandID passed here, so each verb must carry the matching SizeType command.
                verbs.Add( new DesignerVerb( text, new EventHandler( DesignerVerb_ModifyPredefinedSize ), ActionButtonCommands.SizeTypeNormal ) );

                // Set button size to ``large''
                text = Localization.GetText( TorvoZo.Design.Properties.Resources.DesignerCommand_SetButtonSizeLarge  ,"ActionButtonDesigner_DesignerCommand_SetButtonSizeLarge");
                verbs.Add( new DesignerVerb( text, new EventHandler( DesignerVerb_ModifyPredefinedSize ), ActionButtonCommands.SizeTypeLarge ) );

                // Set button size to ``broad''
                text = Localization.GetText( TorvoZo.Design.Properties.Resources.DesignerCommand_SetButtonSizeBroad  ,"ActionButtonDesigner_DesignerCommand_SetButtonSizeBroad" );
                verbs.Add( new DesignerVerb( text, new EventHandler( DesignerVerb_ModifyPredefinedSize ), ActionButtonCommands.SizeTypeBroad ) );

                // Set button size to ``custom''
                text = Localization.GetText( TorvoZo.Design.Properties.Resources.DesignerCommand_SetButtonSizeCustom ,"ActionButtonDesigner_DesignerCommand_SetButtonSizeCustom");
                verbs.Add( new DesignerVerb( text, new EventHandler( DesignerVerb_ModifyPredefinedSize ), ActionButtonCommands.SizeTypeCustom ) );

                // Shows all properties for the control
                text = Localization.GetText( TorvoZo.Design.Properties.Resources.DesignerCommand_ShowProperties ,"ActionButtonDesigner_DesignerCommand_ShowProperties");
                // This verb ends up in the same routine as DoDefaultAction, so both open the
                // properties of the current selection.
                verbs.Add( new DesignerVerb( text, new EventHandler( DesignerVerb_ShowProperties ), ActionButtonCommands.ShowProperties ) );

                return verbs;
            }
        }

        /// <summary>
        /// Interpreter for the verb <b>Show Properties</b>.
        /// </summary>
        /// <param name="sender">Sender of the event.</param>
        /// <param name="args">Additional informations.</param>
        private void DesignerVerb_ShowProperties(object sender, EventArgs args)
        {
            ShowPropertiesOfSelectedComponents();
        }
        
        /// <summary>
        /// Modifies the predefined size for the selected components.
        /// </summary>
        /// <param name="selectedComponents">Selected components for this operation.</param>
        /// <param name="newPredefinedSize">New size type in order to modify the action button predefined size.</param>
        private void ModifyPredefinedSize(ICollection selectedComponents, ActionButton.SizeType newPredefinedSize)
        {
            // Without a designer host nothing is changed, because the edit can only be made inside
            // a transaction.
            IDesignerHost designerHost = GetService(typeof(IDesignerHost)) as IDesignerHost;
            if( designerHost != null )
            {
                // All selected buttons change inside one transaction, so a single undo reverts the
                // whole group.
                DesignerTransaction designerTransaction = designerHost.CreateTransaction("resize button");
                try
                {
                    foreach(IComponent component in selectedComponents)
                    {
                        // Selected components that are not ActionButtons are skipped without
                        // error, so a mixed selection only resizes its buttons.
                        ActionButton button = component as ActionButton;
                        if( button != null )
                        {
                            ModifyPredefinedSize( button, newPredefinedSize );
                        }
                    }

                    designerTransaction.Commit();
                }
                catch
                {
                    // An exception from any button cancels the transaction, so the changes already
                    // made are rolled back together. The exception is not passed on to the caller.
                    designerTransaction.Cancel();
                }
            }
        }

        /// <summary>
        /// Modifies the property <b>PredefinedSize</b> of an action button.
        /// </summary>
        /// <param name="button">Action button to modify.</param>
        /// <param name="newValue">New size type in order to modify the action button predefined size.</param>
        private void ModifyPredefinedSize(ActionButton button, ActionButton.SizeType newValue)
        {
            if( button == null )
            {
                throw new ArgumentNullException( "button" ); 
            }

            ActionButton.SizeType oldValue = button.PredefinedSize;
            // If the button already has the requested size, no change events are raised. Nothing
            // is then recorded for undo and the document is not marked as modified.
            if( oldValue.CompareTo(newValue) != 0 )
            {
                IComponentChangeService changeService = GetService(typeof(IComponentChangeService)) as IComponentChangeService;
                PropertyDescriptor property = TypeDescriptor.GetProperties(button)["PredefinedSize"];

                // Vor der Änderung wird vom Designer evtl. die Änderung "verweigert".
                if( changeService != null )
                {
                    changeService.OnComponentChanging( button, property );
                }

                button.PredefinedSize = newValue;

                // Nach der Änderung wird der Designer über die Änderung benachrichtigt.
                if( changeService != null )
                {
                    changeService.OnComponentChanged( button, property, oldValue, newValue );
                }
            }
        }

        /// <summary>
        /// Command handler for all designer verbs that change the predefined size setting.
        /// </summary>
        /// <param name="sender">Object that raised the event.</param>
        /// <param name="args">Arguments of the event.</param>
        private void DesignerVerb_ModifyPredefinedSize(object sender, EventArgs args)
        {
            ISelectionService selectionService = GetService(typeof(ISelectionService)) as ISelectionService;
            if( selectionService != null )
            {
                ICollection selectedComponents = selectionService.GetSelectedComponents();
                // A sender that is not a DesignerVerb, or a CommandID that matches no size
                // command, is ignored without error.
                DesignerVerb verb = sender as DesignerVerb;
                if( verb != null )
                {
                    if( ActionButtonCommands.SizeTypeNormal.Equals(verb.CommandID) )
                    {
                        ModifyPredefinedSize(selectedComponents, ActionButton.SizeType.SizeTypeNormal);
                    }
                    else if( ActionButtonCommands.SizeTypeLarge.Equals(verb.CommandID) )
                    {
                        ModifyPredefinedSize(selectedComponents, ActionButton.SizeType.SizeTypeLarge);
                    }
                    else if( ActionButtonCommands.SizeTypeBroad.Equals(verb.CommandID) )
                    {
                        ModifyPredefinedSize(selectedComponents, ActionButton.SizeType.SizeTypeBroad);
                    }
                    else if( ActionButtonCommands.SizeTypeCustom.Equals(verb.CommandID) )
                    {
                        ModifyPredefinedSize(selectedComponents, ActionButton.SizeType.SizeTypeCustom);
                    }
                }
            }
        }
    }
}

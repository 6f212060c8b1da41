using System;
using System.ComponentModel;
using System.ComponentModel.Design;
using System.Drawing;
using System.Text;
using System.Windows.Forms;

using TorvoZo.Windows.Forms;

namespace TorvoZo.Design.ActionPadPanelDesigner
{
    /// <summary>Exchanges Information for a later modification of a designer control.</summary>
    public abstract class ControlConnector
        : IControlConnector
        , IStorableObject
        , ICloneable
    {
        /// <summary>Control which shall be modified.</summary>
        protected Control _control;

        /// <summary>Type of the control which shall be modified.</summary>
        protected Type _controlType;

        /// <summary>Designer host of the control, if the control is sited.</summary>
        protected IDesignerHost _designerHost;

        #region ICloneable members

        /// <summary>Creates a copy of this connector.</summary>
        public abstract object Clone();

        #endregion

        /// <summary>Creates the type display for the connected control.</summary>
        public abstract TypeDisplay CreateTypeDisplay();

        /// <summary>Creates a connector that is not yet connected to a control.</summary>
        protected ControlConnector()
        {
        }

        /// <summary>Creates a connector and connects it to the given control.</summary>
        public ControlConnector( Control control )
        {
            // This constructor connects at once and throws ArgumentNullException for a null
            // control.
            ConnectTo( control );
        }

        /// <summary>Connects this connector to the given control.</summary>
        public void ConnectTo( Control control )
        {
            if( control == null )
            {
                throw new ArgumentNullException( "control" );
            }

            _control = control;
            _controlType = control.GetType();

            if( control.Site != null )
            {
                // The designer host is taken only from a sited control. An unsited control is
                // later modified directly, without transaction or undo.
                _designerHost = control.Site.GetService( typeof( IDesignerHost ) ) as IDesignerHost;
            }
            else
            {
                _designerHost = null;
            }
        }

        #region IDataManager members

        public void Delete()
        {
            ;
        }

        public void Retrieve()
        {
            ;
        }

        public void Save()
        {
            ;
        }

        /// <summary>Raised after a property of the control has been modified.</summary>
        public event EventHandler SaveRequired;

        /// <summary>Raises the <b>SaveRequired</b> event.</summary>
        protected virtual void OnSaveRequired( EventArgs e )
        {
            // Does somebody listen to my event?
            if (SaveRequired != null)
            {
                SaveRequired( this, e );
            }
        }

        #endregion

        #region IStorableObject members

        /// <summary>Unique identifier of this connector.</summary>
        public object UniqueId
        {
            // The id is the hash code of the instance. It is an object, not a string, and it is
            // not guaranteed to be unique between instances.
            get { return this.GetHashCode(); }
        }

        #endregion

        /// <summary>Builds the descriptor for a property of the control from its name and the control type.</summary>
        /// <param name="propertyName">Whereabouts of the property within the control.</param>
        /// <param name="controlType">Type of the control.</param>
        /// <returns>A new descriptor for this property.</returns>
        /// <exception cref="System.ArgumentNullException">Thrown if the property name equals <b>null</b> or is blank.</exception>
        private PropertyDescriptor CreatePropertyDescriptor( string propertyName, Type controlType )
        {
            // Null and the empty string are both rejected with ArgumentNullException.
            if( String.IsNullOrEmpty( propertyName ) )
                throw new ArgumentNullException( "propertyName" );

            // The property type is found by reflection on the control type. A name that is not a
            // public property of that type makes GetProperty return null, so this line throws.
            PropertyDescriptor newProperty = TypeDescriptor.CreateProperty( controlType, propertyName, controlType.GetProperty( propertyName ).PropertyType );
            return newProperty;
        }

        /// <summary>Modifies a property of a control.</summary>
        /// <param name="name">Name of the property within the control.</param>
        /// <param name="oldValue">Original value that could be used in the <b>undo</b> operation.</param>
        /// <param name="newValue">The new value that has to be assigned to tbe property within the control.</param>
        protected void ModifyProperty( string name, Object oldValue, Object newValue )
        {
            PropertyDescriptor newProperty = CreatePropertyDescriptor( name, _controlType );

            // Während der Design-Time muss die Eigenschaft
            // von der DesignerHost gesetzt werden.
            // Nur der Designer kennt die Komponenten, die
            // gerade in der Designoberfläche vorhanden sind
            // und kann diese setzen.
            if( _designerHost != null )
            {
                // Create a transaction object to set the property
                DesignerTransaction transaction = _designerHost.CreateTransaction( "modify property" );

                // The property change and the rename form one transaction, so undo reverts both
                // together.
                try
                {
                    // Set the new value for this property
                    // of the given control.
                    if( newProperty.IsReadOnly == false )
                    {
                        newProperty.SetValue( _control, newValue );
                    }

                    // Evtl. muss auch diese Eigenschaft im Designer gesetzt werden.
                    if( String.Compare( name, "Name" ) == 0 && _control.Site != null )
                    {
                        _control.Site.Name = (String)newValue;
                    }

                    transaction.Commit();
                }
                catch
                {
                    // If any errors occur, roll back the transaction.
                    transaction.Cancel();
                    throw;
                }
            }
            else
            {
                // Set the new value for this property
                // of the given control.
                if( newProperty.IsReadOnly == false )
                {
                    newProperty.SetValue( _control, newValue );
                }
            }

            // SaveRequired is raised on every call that completes, including when the property was
            // read-only.
            OnSaveRequired( EventArgs.Empty );
        }

        /// <summary>
        /// The string has the form "family, sizept, style=styles". For example, Arial at 9.75
        /// points, bold, gives "Arial, 9.75pt, style=Bold". The size uses the current culture's
        /// number format.
        /// </summary>
        protected string CreateFontString( Font font )
        {
            StringBuilder fontString = new StringBuilder();

            fontString.Append( font.FontFamily.Name.ToString() );
            fontString.Append( ", " );
            fontString.Append( font.SizeInPoints.ToString() );
            fontString.Append( "pt, style=" );
            fontString.Append( font.Style.ToString() );

            return fontString.ToString();
        }
    }
}

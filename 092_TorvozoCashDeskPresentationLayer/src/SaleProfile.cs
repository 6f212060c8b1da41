using System.ComponentModel;
using System;

namespace Torvozo.CashDeskPresentationLayer
{
    public class SaleProfile : INotifyPropertyChanged
    {
        #region Fields

        /// <summary>
        /// Set only in the constructor and never changed afterwards.
        /// </summary>
        private string _identifier;
        private string _name = string.Empty;

        #endregion

        #region Constructor

        public SaleProfile() : this(string.Empty)
        {
            
        }

        /// <summary>
        /// Each profile created without an identifier gets a new GUID string.
        /// </summary>
        public SaleProfile(string name) : this(Guid.NewGuid().ToString(), name)
        {
        }

        public SaleProfile(string identifier, string name)
        {
            _identifier = identifier;
            // Goes through the setter, but no handler can be attached yet, so construction never
            // raises PropertyChanged.
            Name = name;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Identifier of the profile. If a new SalesProfile is created for a write operation without an id,
        /// a new unique identifier is generated
        /// </summary>
        public string Identifier
        {
            get { return _identifier; }
        }

        /// <summary>
        /// Readable name of a SalesProfile
        /// </summary>
        public string Name
        {
            get
            {
                return _name;
            }
            set
            {
                // Raises PropertyChanged only when the value actually differs, so assigning the
                // same name does not refresh bound controls.
                if (Name != value)
                {
                    _name = value;
                    OnPropertyChanged(new PropertyChangedEventArgs("Name"));
                }
            }
        }

        #endregion

        #region INotifyPropertyChanged Members
        public event PropertyChangedEventHandler PropertyChanged;

        protected virtual void OnPropertyChanged(PropertyChangedEventArgs e)
        {
            if (PropertyChanged != null)
                PropertyChanged(this, e);
        }
        #endregion
    }
}

using System;
using System.Drawing;

namespace Torvozo.Services
{
    /// <summary>
    /// Root of the views; every view gets a fresh Guid string id and an empty text unless a derived
    /// constructor overwrites them.
    /// </summary>
    [Serializable]
    public abstract class BaseView
    {
        //Constructors
        /// <summary>
        /// Instantiate a BaseView object using the values from Guid.NewGuid().ToString() and string.Empty as values for the Id and the StringRepresentation properties respectively
        /// </summary>
        public BaseView()
        {
            // Id is a new Guid string per instance, so two default-built views never share an id;
            // copies made by serialization keep the same id.
            this.Id = Guid.NewGuid().ToString();
            this.StringRepresentation = string.Empty;
        }

        //Properties
        private string _id;
        /// <summary>
        /// Gets or sets unique identifier
        /// </summary>
        public string Id
        {
            get
            {
                return _id;
            }
            set
            {
                _id = value;
            }
        }

        private string _stringRepresentation;
        /// <summary>
        /// Gets or sets text representation of the object's state
        /// </summary>
        public string StringRepresentation
        {
            get
            {
                return _stringRepresentation;
            }
            set
            {
                _stringRepresentation = value;
            }
        }

        private Image _image;
        /// <summary>
        /// Gets or sets object's image representation
        /// </summary>
        public Image Image
        {
            get
            {
                return _image;
            }
            set
            {
                _image = value;
            }
        }

        private ImagePlacementEnum _imagePlacement;
        /// <summary>
        /// Gets or sets object's image placement
        /// </summary>
        public ImagePlacementEnum ImagePlacement
        {
            get
            {
                return _imagePlacement;
            }
            set
            {
                _imagePlacement = value;
            }
        }

        //Methods
        /// <summary>
        /// Retrieve the object string representation
        /// </summary>
        /// <returns>Object text representation</returns>
        public override string ToString()
        {
            // Null is turned into an empty string so callers displaying the view never receive
            // null from ToString.
            if (string.IsNullOrEmpty(this.StringRepresentation))
            {
                return string.Empty;
            }
            else
            {
                return this.StringRepresentation;
            }
        }
    }
}

using System;

namespace Torvozo.Services
{
    /// <summary>
    /// Settings view tied to one settings level; the level is fixed at construction because its
    /// setter is private.
    /// </summary>
    [Serializable]
    public abstract class ConfigurationView : BaseView
    {
        //Constructors

        /// <summary>
        /// Instantiate a ConfigurationView object using the values from Guid.NewGuid().ToString() and string.Empty as values for the Id and the StringRepresentation properties
        /// </summary>
        /// <param name="level">Level where the attribute type indirection is made (user, station or system level)</param>
        public ConfigurationView(SettingsLevelEnum level)
            : this(Guid.NewGuid().ToString(), string.Empty, level)
        {
        }

        /// <summary>
        /// Instantiate a ConfigurationView object with the passed values
        /// </summary>
        /// <param name="id">Unique identifier</param>
        /// <param name="stringRepresentation">Text representation of the object</param>
        /// <param name="level">Level where the attribute type indirection is made (user, station or system level)</param>
        public ConfigurationView(string id, string stringRepresentation, SettingsLevelEnum level)
        {
            this.Id = id;
            this.StringRepresentation = stringRepresentation;
            // Level cannot change after this point, so a view for another level needs a new
            // instance.
            this.Level = level;
        }

        //Properties
        private SettingsLevelEnum _level;
        /// <summary>
        /// Gets or sets the level where the attribute type indirection is made (user, station or system level)
        /// </summary>
        public SettingsLevelEnum Level
        {
            get
            {
                return _level;
            }
            private set
            {
                _level = value;
            }
        }
    }
}

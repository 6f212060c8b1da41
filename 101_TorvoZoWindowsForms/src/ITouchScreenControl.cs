using System.Windows.Forms;

namespace TorvoZo.Windows.Forms
{
    /// <summary>Designated control for a button's expansion panel</summary>
    internal interface ITouchScreenControl
    {
        /// <summary>Get or set the associated source control for an expansion panel</summary>
        System.Windows.Forms.Control ControlToBeFed { get; set; }
        /// <summary>If true, 
        /// the expansion panel is positionned over the button to be expanded.
        /// If false, 
        /// the expansion panel forms to the right of the button.
        /// </summary>
        bool MayOverlay{ get; }
        /// <summary>If true,
        /// the expansion panel is positioned outside the DevExpress BarManager's
        /// system parent form.
        /// <para>
        /// If false, 
        /// the expansion panel is positionned within the DevExpress BarManager's
        /// system parent form.
        /// </para>
        /// </summary>
        bool CustomLocation { get; set;}
        /// <summary>
        /// This is mandatory after changes of the CustomLocation
        /// or the owner's location have occured
        /// </summary>
        void ApplyCustomLocation();
    }
}

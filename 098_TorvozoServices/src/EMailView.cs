using System;

namespace Torvozo.Services
{
    /// <summary>
    /// Plain e-mail message data; the parameterless constructor keeps the Guid id and empty text
    /// set by BaseView.
    /// </summary>
    [Serializable]
    public class EMailView : BaseView
    {
        //Constructors

        /// <summary>
        /// Instantiate a EMailView object.
        /// </summary>
        public EMailView()
        {
        }

        /// <summary>
        /// Gets or set the e-mail addresses this mail is sent to (separated by ";")
        /// </summary>
        public string AddressTo { get; set; }

        /// <summary>
        /// Gets or set the e-mail address this mail is sent from
        /// </summary>
        public string AddressFrom { get; set; }


        /// <summary>
        /// Gets or sets the displayed name of the e-mail address this mail is sent from
        /// </summary>
        public string DisplayNameFrom { get; set; }

        /// <summary>
        /// Gets or sets the e-mail addresses cc'ed to this mail (separated by ";")
        /// </summary>
        public string AddressCC { get; set; }

        /// <summary>
        /// Gets or sets the e-mail addresses bcc'ed to this mail (separated by ";")
        /// </summary>
        public string AddressBCC { get; set; }

        /// <summary>
        /// Gets or sets the files that are attached to this mail
        /// </summary>
        public string[] Attachments { get; set; }

        /// <summary>
        /// Gets or sets the e-mail subject
        /// </summary>
        public string Subject { get; set; }

        /// <summary>
        /// Gets or sets the e-mail body
        /// </summary>
        public string Body { get; set; }

        /// <summary>
        /// Gets or sets whether the Body is in HTML format
        /// </summary>
        public bool IsBodyHtml { get; set; }
    }
}

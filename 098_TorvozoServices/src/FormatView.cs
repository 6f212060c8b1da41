/*
 * Stores a format string in both Format and StringRepresentation at construction; a later change
 * to Format leaves StringRepresentation unchanged.
 */
namespace Torvozo.Services
{
    public class FormatView : BaseView
    {
        public FormatView()
            : this(string.Empty)
        {
        }

        public FormatView(string format)
        {
            this.StringRepresentation = format;
            this.Format = format;
        }

        public string Format { get; set; }
    }
}

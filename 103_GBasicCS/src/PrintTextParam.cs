namespace GBasicCS
{
    /// <summary>
    /// How a text is drawn on a printed support: its character height and width in millimetres,
    /// its style and its angle (degrees, counter-clockwise).
    /// </summary>
    public class PrintTextParam
    {
        public string FontName { get; set; } = "Arial";
        public double FontHeight { get; set; }
        public double FontWidth { get; set; }
        public bool Bold { get; set; }
        public bool Italic { get; set; }
        public bool Underline { get; set; }
        public int Angle { get; set; }
    }
}

/*
 * Pairs a value with a display label; ToString formats them according to the style, which the
 * constructor always sets to LabelOnly.
 */
namespace GDTAImport
{
	public class ListItem
	{
		
		public enum styleEnum
		{
			ValueAndLabel,
			ValueOnly,
			LabelOnly
		}
		
		private string _value;
		private string _label;
		private styleEnum _style;
		
		public string value { get { return _value; } }
		
		public ListItem(string value, string label)
		{
			_value = value;
			_label = label;
			_style = styleEnum.LabelOnly;
		}
		
		public override string ToString()
		{
			// ValueOnly breaks out to the shared return below, giving "[value]"; with label "Red",
			// LabelOnly gives "[Red]".
			switch (_style) {
				case styleEnum.ValueAndLabel:
					return _value + "  (" + _label + ")";
				case styleEnum.LabelOnly:
					return "[" + _label + "]";
				case styleEnum.ValueOnly:
					break;
			}
			return "[" + _value + "]";
		}
	}
}

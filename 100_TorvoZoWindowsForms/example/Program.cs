using System;
using System.Windows.Forms;
using TorvoZo.Windows.Forms;

namespace ObjectPadExample
{
	/// <summary>
	/// ObjectPadExample.exe: the articles' object pad (open, add, duplicate, delete, filter, sort,
	/// preview and print its reports; an article opens in its property sheet). ObjectPadExample.exe touch: a form whose fields get
	/// the touch screen pads (a tap or the focus shows the pad), and the on-screen keyboard.
	/// </summary>
	public static class Program
	{
		[STAThread]
		public static void Main(string[] args)
		{
			Application.EnableVisualStyles();
			if (args.Length > 0 && args[0] == "touch")
			{
				Application.Run(CreateTouchForm());
				return;
			}
			Application.Run(new ObjectPadForm(new ArticlePadManager(ArticleStore.CreateSample())));
		}

		/// <summary>A form with a text, a number, a date and a list, all given their touch screen pads.</summary>
		public static Form CreateTouchForm()
		{
			Form form = new Form();
			form.Text = "Touch screen";
			form.ClientSize = new System.Drawing.Size(360, 220);
			TextBox text = new TextBox { Name = "textName", Left = 12, Top = 12, Width = 200 };
			NumericUpDown number = new NumericUpDown { Name = "numericQuantity", Left = 12, Top = 48 };
			DateTimePicker date = new DateTimePicker { Name = "dateValidity", Left = 12, Top = 84 };
			ComboBox list = new ComboBox { Name = "comboCategory", Left = 12, Top = 120, DropDownStyle = ComboBoxStyle.DropDownList };
			list.Items.AddRange(new object[] { "Adult", "Child", "Senior" });
			Button keyboard = new Button { Name = "buttonKeyboard", Text = "Keyboard", Left = 12, Top = 160, Width = 100 };
			keyboard.Click += delegate { new OnscreenKeyboardForm().Show(); };
			form.Controls.AddRange(new Control[] { text, number, date, list, keyboard });
			form.Load += delegate { TouchScreenExtension.ShowOnFocus = true; TouchScreenExtension.Add(form); };
			return form;
		}
	}
}

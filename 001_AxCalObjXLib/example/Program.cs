// Example of AxCalObjXLib: a form shows the calendar bounded to this year, names the day the user
// picks (Change) and closes on a double click, printing that day.
using System;
using System.ComponentModel;
using System.Windows.Forms;
using AxCalObjXLib;
using CalObjXLib;

namespace CalendarExample
{
    public class CalendarForm : Form
    {
        public readonly AxfpCalendar Calendar = new AxfpCalendar();
        public readonly Label Chosen = new Label();

        public CalendarForm()
        {
            ((ISupportInitialize)Calendar).BeginInit();
            Calendar.Location = new System.Drawing.Point(8, 8);
            Calendar.Size = new System.Drawing.Size(385, 228);
            Chosen.Location = new System.Drawing.Point(8, 240);
            Chosen.AutoSize = true;
            Controls.Add(Calendar);
            Controls.Add(Chosen);
            ((ISupportInitialize)Calendar).EndInit();
            ClientSize = new System.Drawing.Size(400, 270);
            Text = "AxCalObjXLib example";

            // These are set after EndInit because AxfpCalendar's properties throw until the
            // control exists, and the designer does not serialize them. DateMin and DateMax are
            // yyyyMMdd text: the year's four digits followed by 0101 and 1231.
            int year = DateTime.Today.Year;
            Calendar.DateMin = year + "0101";
            Calendar.DateMax = year + "1231";
            // Today always lies between those two bounds, so the current date, written in the same
            // format, falls inside the range.
            Calendar.CurrentDate = DateTime.Today.ToString("yyyyMMdd");
            Calendar.FirstDayOfWeek = FirstDayOfWeekConstants.Monday;
            Calendar.Element = ElementConstants.ElementMonth;
            Calendar.ElementForeColor = System.Drawing.Color.FromArgb(252, 195, 0);
            Calendar.ElementBackColor = System.Drawing.Color.FromArgb(56, 63, 70);
            // D4 and D2 pad with zeros, so month 3 and day 7 print as 03 and 07, which gives a
            // fixed-width label.
            Calendar.Change += (s, e) => Chosen.Text = string.Format("{0:D4}-{1:D2}-{2:D2}", e.newYear, e.newMonth, e.newDay);
            // Closing the form ends Application.Run in Main, which then prints CurrentDate.
            Calendar.DblClick += (s, e) => Close();
        }

        /// <summary>
        /// ActiveX controls need a single-threaded apartment.
        /// </summary>
        [STAThread]
        public static void Main()
        {
            CalendarForm form = new CalendarForm();
            Application.Run(form);
            Console.WriteLine(form.Calendar.CurrentDate);
        }
    }
}

// Example of AxSCHEDOCXLib: a form shows the scheduler with three rooms and this week's bookings as
// bars, and names the booking the user clicks (BarSingleClick), also on the console.
using System;
using System.ComponentModel;
using System.Drawing;
using System.Windows.Forms;
using AxSCHEDOCXLib;

namespace SchedulerExample
{
    public class SchedulerForm : Form
    {
        /// <summary>
        /// One format is used for the default, the view bounds and every block start, so all the
        /// date strings the scheduler receives match.
        /// </summary>
        private const string DateFormat = "yyyy-MM-dd HH:mm";
        public readonly AxSchedOCX Scheduler = new AxSchedOCX();
        public readonly Label Chosen = new Label();

        public SchedulerForm()
        {
            ((ISupportInitialize)Scheduler).BeginInit();
            Scheduler.Location = new Point(8, 8);
            Scheduler.Size = new Size(700, 130);
            Chosen.Location = new Point(8, 146);
            Chosen.AutoSize = true;
            Controls.Add(Scheduler);
            Controls.Add(Chosen);
            ((ISupportInitialize)Scheduler).EndInit();
            ClientSize = new Size(716, 172);
            Text = "AxSCHEDOCXLib example";

            // DayOfWeek counts Sunday as 0, and adding 6 then taking the result mod 7 gives the
            // days since Monday: Wednesday 3 gives 9 % 7 = 2, and Sunday 0 gives 6. Going back
            // that many days lands on Monday.
            DateTime monday = DateTime.Today.AddDays(-(((int)DateTime.Today.DayOfWeek + 6) % 7));
            Scheduler.DefaultDateTimeFormat = DateFormat;
            Scheduler.Caption = "Rooms";
            // Resource names are separated by CRLF, which gives three rows whose names Book later
            // passes to ResourceNum.
            Scheduler.ResLoad = "Room 1\r\nRoom 2\r\nRoom 3";
            // Time scale index 0 is used here, and its view runs from this Monday to the next one.
            Scheduler.set_TSDateTimeView(0, monday.ToString(DateFormat));
            Scheduler.set_TSDateTimeEnd(0, monday.AddDays(7).ToString(DateFormat));
            // ToOle returns an int, which is cast to uint for the control; bar 2 is the bar the
            // maintenance booking uses.
            Scheduler.set_BarColor(2, (uint)ColorTranslator.ToOle(Color.IndianRed));
            // Room 1 is held from Monday 14:00 to Wednesday 14:00 and again from Thursday 14:00 to
            // Saturday 14:00, so its two bookings do not overlap.
            Book("Room 1", monday.AddHours(14), 48, 1, "Smith");
            Book("Room 2", monday.AddDays(1).AddHours(14), 72, 1, "Garcia");
            Book("Room 3", monday.AddHours(8), 24, 2, "Maintenance");
            Book("Room 1", monday.AddDays(3).AddHours(14), 48, 1, "Novak");
            Scheduler.BarSingleClick += (s, e) =>
            {
                Chosen.Text = string.Format("{0}: {1} to {2}", Scheduler.get_TBUser1(e.timeBlock), Scheduler.get_TBBeg(e.timeBlock), Scheduler.get_TBEnd(e.timeBlock));
                Console.WriteLine(Chosen.Text);
            };
        }

        private void Book(string room, DateTime from, int hours, short bar, string guest)
        {
            // TBNextEmpty is read once, so all the sets below go to the same block.
            short block = Scheduler.TBNextEmpty;
            Scheduler.set_TBResource(block, Scheduler.ResourceNum(room));
            Scheduler.set_TBBeg(block, from.ToString(DateFormat));
            // TimeSpan text takes the form d.hh:mm:ss, so 48 hours becomes "2.00:00:00".
            Scheduler.set_TBDur(block, TimeSpan.FromHours(hours).ToString());
            Scheduler.set_TBBar(block, bar);
            Scheduler.set_TBUser1(block, guest);
        }

        [STAThread]
        public static void Main()
        {
            Application.Run(new SchedulerForm());
        }
    }
}

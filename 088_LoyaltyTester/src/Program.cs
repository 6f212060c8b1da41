/*
 * Entry point: enables visual styles, selects the default text rendering, then runs the loyalty
 * test form until it closes.
 */
using System;
using System.Windows.Forms;

namespace LoyaltyTester
{
    static class Program
    {
        /// <summary>
        /// Point d'entrée principal de l'application.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.EnableVisualStyles();
            Application.SetCompatibleTextRenderingDefault(false);
            Application.Run(new FrmTestLoyalty());
        }
    }
}

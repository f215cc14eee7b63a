/*
 * Runs a FormHyperGts window's message loop until that window closes.
 */
using System;
using System.Windows.Forms;

namespace HyperGTS
{
    static class Program
    {
        /// <summary>
        /// Windows Forms UI needs a single-threaded apartment.
        /// </summary>
        [STAThread]
        static void Main()
        {
            Application.Run(new FormHyperGts());
        }
    }
}

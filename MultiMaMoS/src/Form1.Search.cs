using System;
using System.Threading;
using System.Windows.Forms;

namespace MultiMaMoS
{
    public partial class Form1 : Form
    {
        /// <summary>
        /// Worker started after each ping: lets the ping replies reach dicPing (Timer1 hands them
        /// to the panels), runs the full search and lets its replies fill the tree, asks the
        /// manual INI addresses over TCP on the UI thread (subDodajManualne pumps its messages
        /// there), then colours the devices.
        /// </summary>
        private void TabelkaMamosow()
        {
            Thread.Sleep(Timer1.Interval);
            FindAllMamoss();
            Thread.Sleep(Timer1.Interval);
            try
            {
                Invoke(new SimpleCallback(subDodajManualne));
            }
            catch (Exception ex)
            {
                // A malformed INI address ends the manual slots; the devices found are still
                // coloured.
            }
            OznaczUzywane();
        }
    }
}

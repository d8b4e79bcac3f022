using System;

namespace Editor_x64
{
    /// <summary>
    /// EventArgs carrier: iFunction is the event's code and sParams its parameter text.
    /// </summary>
    public class mySyvatroEventArgs : EventArgs
    {
        public int iFunction { get; set; }
        public string sParams { get; set; }
    }
}

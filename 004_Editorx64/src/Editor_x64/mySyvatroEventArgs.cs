using System;

namespace Editor_x64
{
    /// <summary>
    /// EventArgs carrier; sParams is free text that no shown code parses.
    /// </summary>
    public class mySyvatroEventArgs : EventArgs
    {
        public int iFunction { get; set; }
        public string sParams { get; set; }
    }
}

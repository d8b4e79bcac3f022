namespace Editor_x64
{
    /// <summary>
    /// The names each window's event goes by; all carry iFunction and sParams as mySyvatroEventArgs.
    /// </summary>
    public class myMainMenuEventEventArgs : mySyvatroEventArgs { }
    public class myMainPlayBackEventArgs : mySyvatroEventArgs { }
    public class myMainTrackRecordEventArgs : mySyvatroEventArgs { }
    public class myGameEventArgs : mySyvatroEventArgs { }
    public class myGenericEventArgs : mySyvatroEventArgs { }
}

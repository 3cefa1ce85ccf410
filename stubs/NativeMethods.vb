' Stand-in for the user32.dll call that Form1 makes, since this machine has no user32.dll.
' SPI_GETSCREENSAVETIMEOUT (14) answers the X server's screen saver timeout in seconds, read with
' libX11's XGetScreenSaver (under Xvfb, "xset s 300" sets it); without a display it answers False.
Friend NotInheritable Class NativeMethods

    Private Const SPI_GETSCREENSAVETIMEOUT = 14

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XOpenDisplay(ByVal displayName As IntPtr) As IntPtr
    End Function

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XGetScreenSaver(ByVal display As IntPtr, ByRef timeout As Integer, ByRef interval As Integer, ByRef preferBlanking As Integer, ByRef allowExposures As Integer) As Integer
    End Function

    <Runtime.InteropServices.DllImport("libX11.so.6")>
    Private Shared Function XCloseDisplay(ByVal display As IntPtr) As Integer
    End Function

    Friend Shared Function SystemParametersInfoW(ByVal uiAction As Integer, ByVal uiParam As Integer, ByRef pvParam As Integer, ByVal fWinIni As Integer) As Boolean
        If uiAction <> SPI_GETSCREENSAVETIMEOUT Then Return False

        Dim display As IntPtr = XOpenDisplay(IntPtr.Zero)
        If display = IntPtr.Zero Then Return False

        Dim interval, preferBlanking, allowExposures As Integer
        XGetScreenSaver(display, pvParam, interval, preferBlanking, allowExposures)
        XCloseDisplay(display)
        Return True
    End Function

End Class

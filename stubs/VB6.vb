' Stand-in for the two members of the Visual Basic 6 compatibility library that Form1 calls; that
' library is not on this machine. Both come from the screen's DPI.
Namespace Microsoft.VisualBasic.Compatibility.VB6

    Public Module ScreenTwips

        Public Function TwipsPerPixelX() As Single
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return 1440 / g.DpiX
            End Using
        End Function

        Public Function TwipsPerPixelY() As Single
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return 1440 / g.DpiY
            End Using
        End Function

    End Module

End Namespace

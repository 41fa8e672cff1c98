' Stand-in for the VB6 compatibility library (Microsoft.VisualBasic.Compatibility.VB6), which is
' not to be had here: only the conversions and the font change that the installer calls.
Namespace Global.Microsoft.VisualBasic.Compatibility.VB6
    Public Module Support
        ' 1440 twips make an inch, so a pixel is 1440 divided by the screen's dots per inch.
        Private Function TwipsPerPixel(ByVal bX As Boolean) As Double
            Using g As Graphics = Graphics.FromHwnd(IntPtr.Zero)
                Return 1440 / If(bX, g.DpiX, g.DpiY)
            End Using
        End Function

        Public Function TwipsToPixelsX(ByVal X As Double) As Double
            Return X / TwipsPerPixel(True)
        End Function

        Public Function TwipsToPixelsY(ByVal Y As Double) As Double
            Return Y / TwipsPerPixel(False)
        End Function

        Public Function PixelsToTwipsX(ByVal X As Double) As Double
            Return X * TwipsPerPixel(True)
        End Function

        Public Function PixelsToTwipsY(ByVal Y As Double) As Double
            Return Y * TwipsPerPixel(False)
        End Function

        Public Function FontChangeBold(ByVal CurrentFont As Font, ByVal Bold As Boolean) As Font
            If Bold Then Return New Font(CurrentFont, CurrentFont.Style Or FontStyle.Bold)
            Return New Font(CurrentFont, CurrentFont.Style And Not FontStyle.Bold)
        End Function
    End Module
End Namespace

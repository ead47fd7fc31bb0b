' Stand-in for Microsoft.VisualBasic.Compatibility.VB6.Support, the VB6 compatibility library,
' which is not on Mono. Only the four twip/pixel conversions the program calls; a twip is
' 1/1440 inch, and a pixel is one dot of the screen at its own DPI.
Namespace Microsoft.VisualBasic.Compatibility.VB6
    Public Module Support
        Private ReadOnly ScreenGraphics As Graphics = Graphics.FromHwnd(IntPtr.Zero)

        Public Function TwipsToPixelsX(X As Double) As Double
            Return X * ScreenGraphics.DpiX / 1440
        End Function

        Public Function TwipsToPixelsY(Y As Double) As Double
            Return Y * ScreenGraphics.DpiY / 1440
        End Function

        Public Function PixelsToTwipsX(X As Double) As Double
            Return X * 1440 / ScreenGraphics.DpiX
        End Function

        Public Function PixelsToTwipsY(Y As Double) As Double
            Return Y * 1440 / ScreenGraphics.DpiY
        End Function
    End Module
End Namespace

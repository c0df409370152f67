''' <summary>
''' Tints the screen red through the display gamma ramp: each slider scroll passes its value to
''' SetRedScreen, and disposal restores a neutral ramp.
''' </summary>
Public Class ColorScreen

    Private mb_RedTrigger As Integer
    Private mb_Brightness As Integer

    Private Sub Fenetre_Load(ByVal sender As System.Object, _
                           ByVal e As System.EventArgs) _
                           Handles MyBase.Load

        mb_RedTrigger = 1
        mb_Brightness = ScreenBrightnessAdjustement.GetBrightness()
        ' The range 1 to 256 spans both SetRedScreen branches, which split at 128.
        TrackBar2.SetRange(1, 256)
        TrackBar2.TickFrequency = 128 \ 4
        TrackBar2.Value = mb_RedTrigger

    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim Brightness As Byte = ScreenBrightnessAdjustement.GetBrightness()

    End Sub


    Private Sub RedBtn_Click(ByVal sender As Object, ByVal e As EventArgs)

    End Sub

    Private Sub TrackBar1_Scroll(ByVal sender As System.Object, ByVal e As System.EventArgs)

        ScreenBrightnessAdjustement.SetRedScreen(mb_RedTrigger, mb_Brightness)

    End Sub

    Private Sub TrackBar2_Scroll(ByVal sender As Object, ByVal e As EventArgs) Handles TrackBar2.Scroll

        mb_RedTrigger = Me.TrackBar2.Value
        ' Up to 128, red stays full and green and blue scale by 256 minus the value (64 gives
        ' 192); above 128, red scales by 128 plus it.
        ScreenBrightnessAdjustement.SetRedScreen(mb_RedTrigger, mb_Brightness)

    End Sub

    Private Sub Fenetre_Dispose(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Disposed

        ' 128 makes entry j equal j times 256, the ramp GetBrightness reads back as 128.
        ScreenBrightnessAdjustement.SetBrightness(128)

    End Sub


End Class

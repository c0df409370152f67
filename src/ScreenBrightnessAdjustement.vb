Option Explicit On

Module ScreenBrightnessAdjustement
    ''' <summary>
    ''' Three inline tables of 256 16-bit entries, in red, green, blue order, as passed to the gamma
    ''' ramp calls.
    ''' </summary>
    Private Structure RAMP
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256)> Public Red() As UInt16
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256)> Public Green() As UInt16
        <Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=256)> Public Blue() As UInt16
    End Structure

    Private Declare Function GetDC Lib "user32" (ByVal Handle As IntPtr) As IntPtr

    Private Declare Function ReleaseDC Lib "user32" (ByVal Handle As IntPtr, ByVal DeviceContext As IntPtr) As Integer

    Private Declare Function SetDeviceGammaRamp Lib "gdi32" (ByVal DeviceContext As IntPtr, ByRef lpv As RAMP) As Integer

    Private Declare Function GetDeviceGammaRamp Lib "gdi32" (ByVal DeviceContext As IntPtr, ByRef lpv As RAMP) As Integer

    Public Function GetBrightness() As Byte

        Dim lvi_Brightness As Byte = 0
        ' A null window handle gives the device context of the whole screen; each call releases it
        ' again below.
        Dim lvi_Context As IntPtr = GetDC(IntPtr.Zero)

        If (lvi_Context <> IntPtr.Zero) Then
            Dim lvo_Ramp As RAMP = New RAMP()
            GetDeviceGammaRamp(lvi_Context, lvo_Ramp)
            ' SetBrightness stores entry 1 as Brightness + 128, so subtracting 128 reverses it.
            ' The neutral ramp has Red(1) = 256, which reads back as 128. Another ramp, such as
            ' the one the slider leaves at 256 (Red(1) = 384), is kept within 0..255.
            lvi_Brightness = Math.Min(Math.Max(lvo_Ramp.Red(1) - 128, 0), 255)
        End If
        ReleaseDC(IntPtr.Zero, lvi_Context)

        Return lvi_Brightness

    End Function

    Public Sub SetBrightness(ByVal Brightness As Byte)

        Dim lvi_Context As IntPtr = GetDC(IntPtr.Zero)
        Dim lvi_Value As UInt16

        If (lvi_Context <> IntPtr.Zero) Then

            Dim lvo_Ramp As RAMP = New RAMP()
            ' Each table gets exactly 256 entries to match SizeConst.
            lvo_Ramp.Red = CType(Array.CreateInstance(GetType(UInt16), 256), UInt16())
            lvo_Ramp.Green = CType(Array.CreateInstance(GetType(UInt16), 256), UInt16())
            lvo_Ramp.Blue = CType(Array.CreateInstance(GetType(UInt16), 256), UInt16())

            ' Entry j is j * (Brightness + 128). Brightness 128 gives j * 256, so entry 255 is
            ' 65280, the identity ramp. Math.Min keeps the product within UInt16.
            For j As Short = 0 To 255

                'Compute the next table position
                lvi_Value = CType(Math.Min(j * (Brightness + 128), 65535), UInt16)

                'copy the value to the RAMP table
                lvo_Ramp.Red(j) = lvi_Value
                lvo_Ramp.Green(j) = lvi_Value
                lvo_Ramp.Blue(j) = lvi_Value

            Next

            SetDeviceGammaRamp(lvi_Context, lvo_Ramp)

        End If

        ReleaseDC(IntPtr.Zero, lvi_Context)

    End Sub

    Public Sub SetRedScreen(ByVal redtrigger As Integer, ByVal Brightness As Integer)

        Dim lvi_Context As IntPtr = GetDC(IntPtr.Zero)
        Dim lvi_redValue As UInt16
        Dim lvi_greenValue As UInt16
        Dim lvi_blueValue As UInt16

        If (lvi_Context <> IntPtr.Zero) Then

            Dim lvo_Ramp As RAMP = New RAMP()

            lvo_Ramp.Red = CType(Array.CreateInstance(GetType(UInt16), 256), UInt16())
            lvo_Ramp.Green = CType(Array.CreateInstance(GetType(UInt16), 256), UInt16())
            lvo_Ramp.Blue = CType(Array.CreateInstance(GetType(UInt16), 256), UInt16())

            ' At redtrigger 128 both branches give green and blue j * 128, so the slider has no
            ' jump. The lower half fades green and blue while red stays full; the upper half
            ' raises red's slope instead.
            If redtrigger <= 128 Then

                ' Example: redtrigger 64 puts green and blue entry 255 at 255 * 192 = 48960,
                ' against red at 65280.
                For j As Short = 0 To 255

                    ' Compute the next table position
                    lvi_redValue = CType(Math.Min(j * 256, 65535), UInt16)

                    'copy the value to the RAMP table
                    lvo_Ramp.Red(j) = lvi_redValue

                    ' Compute the next table position
                    lvi_greenValue = CType(Math.Min(j * (256 - redtrigger), 65535), UInt16)

                    'copy the value to the RAMP table
                    lvo_Ramp.Green(j) = lvi_greenValue

                    ' Compute the next table position
                    lvi_blueValue = CType(Math.Min(j * (256 - redtrigger), 65535), UInt16)

                    'copy the value to the RAMP table
                    lvo_Ramp.Blue(j) = lvi_blueValue

                Next

            Else

                ' With redtrigger 256, red's slope is 384. From entry 171 up (171 * 384 = 65664)
                ' the value is clipped to 65535.
                For j As Short = 0 To 255

                    ' Compute the next table position
                    lvi_redValue = CType(Math.Min(j * (128 + redtrigger), 65535), UInt16)

                    'copy the value to the RAMP table
                    lvo_Ramp.Red(j) = lvi_redValue

                    ' Compute the next table position
                    lvi_greenValue = CType(Math.Min(j * (128), 65535), UInt16)

                    'copy the value to the RAMP table
                    lvo_Ramp.Green(j) = lvi_greenValue

                    ' Compute the next table position
                    lvi_blueValue = CType(Math.Min(j * (128), 65535), UInt16)

                    'copy the value to the RAMP table
                    lvo_Ramp.Blue(j) = lvi_blueValue

                Next

            End If

            SetDeviceGammaRamp(lvi_Context, lvo_Ramp)

        End If

        ReleaseDC(IntPtr.Zero, lvi_Context)

    End Sub


End Module

''' <summary>
''' Each test opens the main form as My.MyApplication makes it and reads the ramp that the stand-in
''' from stubs/ keeps in the file named by GAMMA_RAMP_FILE.
''' </summary>
Public Class ColorScreenTests

    ''' <summary>
    ''' Each test's ramp file lives in the temp folder under one fixed name, and the form under test
    ''' finds it through GAMMA_RAMP_FILE.
    ''' </summary>
    Private ReadOnly RampFile As String = Path.Combine(Path.GetTempPath(), "colorscreen-tests-ramp.txt")

    Public Sub New()
        Environment.SetEnvironmentVariable("GAMMA_RAMP_FILE", RampFile)
        ' xUnit builds a new instance for each test, so every test starts with no ramp file; a
        ' file that exists afterwards was written by the form.
        File.Delete(RampFile)
    End Sub

    Private Shared Function OpenMainForm() As Form
        Dim flags As BindingFlags = BindingFlags.Instance Or BindingFlags.NonPublic
        Dim appType As Type = GetType(Global.ColorScreen.ColorScreen).Assembly.GetType("ColorScreen.My.MyApplication")
        Dim app As Object = Activator.CreateInstance(appType, True)
        ' Creating the main form this way, not with New, gives the tests the form the application
        ' itself starts with.
        appType.GetMethod("OnCreateMainForm", flags).Invoke(app, Nothing)
        Dim form As Form = appType.GetProperty("MainForm", flags).GetValue(app)
        ' Show raises Load, which sets the slider and may write a ramp.
        form.Show()
        Return form
    End Function

    Private Shared Function Slider(ByVal form As Form) As TrackBar
        Return form.Controls("TrackBar2")
    End Function

    ''' <summary>Moves the slider as a user does: the value changes, then Scroll is raised.</summary>
    Private Shared Sub Scroll(ByVal form As Form, ByVal value As Integer)
        Slider(form).Value = value
        ' Setting Value raises only ValueChanged, and OnScroll is protected, so reflection is
        ' needed to raise Scroll.
        GetType(TrackBar).GetMethod("OnScroll", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(Slider(form), {EventArgs.Empty})
    End Sub

    Private Function Ramp() As Integer()()
        ' Row j is ramp entry j, and it holds red, green and blue as three space-separated
        ' integers.
        Return File.ReadAllLines(RampFile).Select(Function(line) line.Split(" "c).Select(AddressOf Integer.Parse).ToArray()).ToArray()
    End Function

    <Fact>
    Public Sub MainFormOpensWithTitleIconAndSlider()
        Dim form As Form = OpenMainForm()
        Assert.Equal("Ecran rouge - Orion-Nuit' 2011", form.Text)
        Assert.Equal(16, form.Icon.Width)
        Assert.NotNull(Slider(form))
        form.Close()
    End Sub

    <Fact>
    Public Sub LoadOnNeutralRampSetsSliderToOneAndAppliesNoRamp()
        Dim form As Form = OpenMainForm()
        Assert.Equal({1, 256, 32, 1}, {Slider(form).Minimum, Slider(form).Maximum, Slider(form).TickFrequency, Slider(form).Value})
        ' A neutral start writes no ramp, so no file is created.
        Assert.False(File.Exists(RampFile))
        form.Close()
    End Sub

    <Fact>
    Public Sub LoadOnRampLeftAtTopSliderStillSetsSliderAndAppliesNoRamp()
        ' A run killed with the slider at 256 leaves red's entry 1 at 384.
        Dim left As String() = Enumerable.Range(0, 256).Select(Function(j) $"{Math.Min(j * 384, 65535)} {j * 128} {j * 128}").ToArray()
        File.WriteAllLines(RampFile, left)
        Dim form As Form = OpenMainForm()
        Assert.Equal({1, 256, 32, 1}, {Slider(form).Minimum, Slider(form).Maximum, Slider(form).TickFrequency, Slider(form).Value})
        Assert.Equal(left, File.ReadAllLines(RampFile))
        form.Close()
    End Sub

    <Fact>
    Public Sub SlideUpTo128DimsGreenAndBlue()
        Dim form As Form = OpenMainForm()
        Scroll(form, 64)
        ' The neutral value at entry 255 is 65280, and 48960 is 255 × 192.
        Assert.Equal({65280, 48960, 48960}, Ramp()(255))
        form.Close()
    End Sub

    <Fact>
    Public Sub SlideAbove128RaisesRedClippedAt65535()
        Dim form As Form = OpenMainForm()
        Scroll(form, 256)
        Assert.Equal({65280, 21760, 21760}, Ramp()(170))
        ' Red at 171 would be 171 × 384 = 65664, so it is clipped, while green stays 171 × 128.
        Assert.Equal({65535, 21888, 21888}, Ramp()(171))
        form.Close()
    End Sub

    <Fact>
    Public Sub ClosePutsNeutralRampBack()
        Dim form As Form = OpenMainForm()
        Scroll(form, 256)
        form.Close()
        ' The neutral ramp is j × 256 on all three channels.
        Assert.Equal(Enumerable.Range(0, 256).Select(Function(j) {j * 256, j * 256, j * 256}), Ramp())
    End Sub

End Class

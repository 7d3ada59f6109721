''' <summary>
''' Tests of the Bin5 form, created as My.MyApplication creates it and driven through its
''' own controls. Timers tick only while the test pumps messages, so every wait goes through Pump.
''' </summary>
Public Class Bin5Tests
    Implements IDisposable

    ''' <summary>
    ''' xUnit builds a new class instance for each test, so every test gets its own freshly shown
    ''' form.
    ''' </summary>
    Private ReadOnly form As Form = OpenForm()

    Private Shared Function OpenForm() As Form
        ' Reflection creates the application object through its non-public constructor and calls
        ' OnCreateMainForm, which fills MainForm the way the application would before its run loop
        ' starts.
        Dim appType As Type = GetType(Global.Bin5.Bin5).Assembly.GetType("Bin5.My.MyApplication")
        Dim app As Object = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Dim mainForm As Form = appType.GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)
        mainForm.Show()
        ' One DoEvents lets the messages from Show, such as the form's Load handling, run before
        ' any test reads the form.
        Application.DoEvents()
        Return mainForm
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        ' A test may already have closed the form, so closing happens only while it is still
        ' undisposed.
        If Not form.IsDisposed Then form.Close()
    End Sub

    Private Function Field(name As String) As Object
        ' This reads a private instance field by name; a wrong name leaves GetField with Nothing,
        ' and GetValue then throws.
        Return GetType(Global.Bin5.Bin5).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Private Shared Sub Pump(milliseconds As Integer, Optional until As Func(Of Boolean) = Nothing)
        Dim watch = Stopwatch.StartNew()
        ' The loop ends when the time runs out or when until first returns True, pumping messages
        ' every 10 ms so form timers can tick.
        While watch.ElapsedMilliseconds < milliseconds AndAlso (until Is Nothing OrElse Not until())
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Function Drawn() As Integer
        ' Entry 0 is skipped and the rest are summed; the tests expect this sum to equal the count
        ' of numbers drawn, for example 1 after one draw.
        Return CType(Field("iNumLst"), Integer()).Skip(1).Sum()
    End Function

    Private Sub Click(name As String)
        CType(form.Controls(name), Button).PerformClick()
    End Sub

    ''' <summary>
    ''' Clicks リセット and answers its modal confirmation with the button named, or with the
    ''' default (focused) button when the name is Nothing.
    ''' </summary>
    Private Sub ClickReset(answer As String)
        ' PerformClick on リセット blocks inside the modal dialog, so a timer started beforehand is
        ' what answers it; its ticks run within the dialog's message loop.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                Dim dialog = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot form)
                If dialog Is Nothing Then Return
                ' The timer stops before clicking so that it cannot answer a second time.
                timer.Stop()
                dialog.Controls.OfType(Of Button)().First(Function(b) If(answer Is Nothing, b.Focused, b.Text = answer)).PerformClick()
            End Sub
        timer.Start()
        Click("ResetBtn")
        ' The dialog has closed by the time Click returns, so the timer can be released.
        timer.Dispose()
    End Sub

    <Fact>
    Public Sub StartOpensWideAndCloseDisposes()
        Assert.Equal(Point.Empty, form.Location)
        Assert.Equal(CInt(438 * CDbl(Field("dZoomSize"))), form.Width)
        Assert.Equal("START", form.Controls("RouletteBtn").Text)
        Assert.Equal("リセット", form.Controls("ResetBtn").Text)
        Assert.Equal("AUTO STOP", form.Controls("AutoChk").Text)
        Assert.Equal("<", form.Controls("ListBtn").Text)
        Dim canvas As Bitmap = Field("Canvas")
        form.Close()
        ' After Close, reading the bitmap's Width throws ArgumentException, which shows that
        ' closing the form disposed Canvas.
        Assert.Throws(Of ArgumentException)(Function() canvas.Width)
    End Sub

    <Fact>
    Public Sub SpinCyclesFramesWithResetDisabled()
        Click("RouletteBtn")
        Assert.Equal("STOP", form.Controls("RouletteBtn").Text)
        Assert.False(form.Controls("ResetBtn").Enabled)
        Dim frame = Field("iRouIdx")
        Pump(200)
        ' A 200 ms pump lets the spin timer move the frame index past the value captured before.
        Assert.NotEqual(frame, Field("iRouIdx"))
    End Sub

    <Fact>
    Public Sub DrawGivesEachNumberOnceThenDisablesStart()
        Click("RouletteBtn")
        ' START then STOP draws exactly one number.
        Click("RouletteBtn")
        Assert.Equal(1, Drawn())
        Assert.Equal(1, CInt(Field("iSuCnt")))
        Assert.Equal("START", form.Controls("RouletteBtn").Text)
        Assert.True(form.Controls("ResetBtn").Enabled)
        ' 74 more start/stop pairs reach 75 draws, and START stays enabled before each of them.
        For draw = 2 To 75
            Assert.True(form.Controls("RouletteBtn").Enabled)
            Click("RouletteBtn")
            Click("RouletteBtn")
        Next
        Assert.Equal(75, Drawn())
        Assert.Equal(75, CInt(Field("iSuCnt")))
        Assert.False(form.Controls("RouletteBtn").Enabled)
    End Sub

    <Fact>
    Public Sub AutoStopDrawsAfterFiveSecondsOnlyWhileChecked()
        Dim auto = CType(form.Controls("AutoChk"), CheckBox)
        Dim stopped As Func(Of Boolean) = Function() form.Controls("RouletteBtn").Text = "START"
        auto.Checked = True
        Dim watch = Stopwatch.StartNew()
        Click("RouletteBtn")
        ' The pump ends early once the button reads START again, so the elapsed time measures the
        ' auto stop, which is expected at about 5 s.
        Pump(8000, stopped)
        Assert.InRange(watch.ElapsedMilliseconds, 4500, 8000)
        Assert.Equal(1, CInt(Field("iSuCnt")))

        ' Unchecked mid-spin the spin goes on; checked again, it stops 5 seconds later.
        Click("RouletteBtn")
        Pump(1000)
        auto.Checked = False
        ' The 5.5 s here are longer than the auto-stop delay, so a spin that is still running
        ' proves that unchecking cancelled the stop.
        Pump(5500)
        Assert.Equal("STOP", form.Controls("RouletteBtn").Text)
        auto.Checked = True
        watch.Restart()
        Pump(8000, stopped)
        Assert.InRange(watch.ElapsedMilliseconds, 4500, 8000)
        Assert.Equal(2, CInt(Field("iSuCnt")))
    End Sub

    <Fact>
    Public Sub ResetClearsOnlyWhenConfirmed()
        Click("RouletteBtn")
        Click("RouletteBtn")
        ' Nothing picks the focused default button, and the draw survives, so that default does
        ' not clear.
        ClickReset(Nothing)
        Assert.Equal(1, Drawn())
        Assert.Equal(1, CInt(Field("iSuCnt")))

        ' START is disabled as after the 75th number; OK enables it again.
        form.Controls("RouletteBtn").Enabled = False
        ClickReset("OK")
        Assert.Equal(0, Drawn())
        Assert.Equal(0, CInt(Field("iSuCnt")))
        Assert.True(form.Controls("RouletteBtn").Enabled)
    End Sub

    <Fact>
    Public Sub ListButtonNarrowsAndWidens()
        ' Both expected widths scale the base width by the zoom read here; for example, with a
        ' zoom of 1.5 the narrow width is 414.
        Dim zoom = CDbl(Field("dZoomSize"))
        Click("ListBtn")
        Assert.Equal(CInt(276 * zoom), form.Width)
        Assert.Equal(">", form.Controls("ListBtn").Text)
        Click("ListBtn")
        Assert.Equal(CInt(438 * zoom), form.Width)
        Assert.Equal("<", form.Controls("ListBtn").Text)
    End Sub

End Class

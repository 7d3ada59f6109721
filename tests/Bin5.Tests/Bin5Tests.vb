''' <summary>
''' One test a job of the Bin5 form, created as My.MyApplication creates it and driven through its
''' own controls. Timers tick only while the test pumps messages, so every wait goes through Pump.
''' </summary>
Public Class Bin5Tests

    Private Shared Function OpenForm() As Form
        Dim appType As Type = GetType(Global.Bin5.Bin5).Assembly.GetType("Bin5.My.MyApplication")
        Dim app As Object = Activator.CreateInstance(appType, True)
        appType.GetMethod("OnCreateMainForm", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(app, Nothing)
        Dim form As Form = appType.GetProperty("MainForm", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(app)
        form.Show()
        Application.DoEvents()
        Return form
    End Function

    Private Shared Function Field(form As Form, name As String) As Object
        Return GetType(Global.Bin5.Bin5).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(form)
    End Function

    Private Shared Sub Pump(milliseconds As Integer, Optional until As Func(Of Boolean) = Nothing)
        Dim watch = Stopwatch.StartNew()
        While watch.ElapsedMilliseconds < milliseconds AndAlso (until Is Nothing OrElse Not until())
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    Private Shared Function Drawn(form As Form) As Integer
        Return CType(Field(form, "iNumLst"), Integer()).Skip(1).Sum()
    End Function

    <Fact>
    Public Sub StartOpensWideAndCloseDisposes()
        Dim form = OpenForm()
        Assert.Equal(Point.Empty, form.Location)
        Assert.Equal(CInt(438 * CDbl(Field(form, "dZoomSize"))), form.Width)
        Assert.Equal("START", form.Controls("RouletteBtn").Text)
        Assert.Equal("リセット", form.Controls("ResetBtn").Text)
        Assert.Equal("AUTO STOP", form.Controls("AutoChk").Text)
        Assert.Equal("<", form.Controls("ListBtn").Text)
        Dim canvas As Bitmap = Field(form, "Canvas")
        form.Close()
        Assert.Throws(Of ArgumentException)(Function() canvas.Width)
    End Sub

End Class

''' <summary>
''' Tests a CAN sample form by clicking its buttons and checking the text of the message box each
''' click shows. Each test gets a new instance: the constructor creates and shows the form and keeps
''' the welcome text, and Dispose closes the form. Messages dismisses boxes while an action runs, so
''' no test blocks on a modal dialog. The channel handle is a shared field, so tests that open the
''' channel close it again before they end.
''' </summary>
Public Class CANSampleTests
    Implements IDisposable

    Private form As CAN_Sample.CAN_Sample
    Private ReadOnly welcome As List(Of String)

    Public Sub New()
        ' Creating the form shows the welcome box, so it runs inside Messages, or the constructor
        ' would wait on the open dialog.
        welcome = Messages(Sub() form = New CAN_Sample.CAN_Sample())
        form.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        form.Close()
    End Sub

    ' Runs action, and reads and dismisses each message box that it shows.
    Private Shared Function Messages(action As Action) As List(Of String)
        Dim texts As New List(Of String)
        ' This timer's Tick runs on the UI thread, and it also fires inside a message box's modal
        ' loop, which is how the box can be read and closed.
        Dim timer As New Timer With {.Interval = 50}
        AddHandler timer.Tick,
            Sub()
                For Each box As Form In Application.OpenForms
                    If box.GetType().Name = "MessageBoxForm" Then
                        texts.Add(box.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(box))
                        box.Close()
                        ' Closing a box changes Application.OpenForms during the loop, so one box
                        ' is handled per tick.
                        Exit For
                    End If
                Next
            End Sub
        timer.Start()
        Try
            action()
        Finally
            ' Disposing the timer stops it, so boxes shown after the action are left alone.
            timer.Dispose()
        End Try
        Return texts
    End Function

    Private Function Press(button As String) As String
        ' The test fails if the click shows no box or more than one.
        Return Assert.Single(Messages(Sub() CType(form.Controls(button), Button).PerformClick()))
    End Function

    <Fact>
    Public Sub StartShowsTheWelcomeThenTheFormWithCOM3()
        Assert.Equal(GetType(CAN_Sample.CAN_Sample).GetField("welcomeMsg", BindingFlags.Static Or BindingFlags.NonPublic).GetValue(Nothing), Assert.Single(welcome))
        Assert.True(form.Visible)
        Assert.Equal("COM3", form.Controls("comport_fld").Text)
    End Sub

    <Fact>
    Public Sub OpenGivesAHandleOrThePortError()
        Assert.Equal("CAN Open successful!", Press("open_button"))
        Assert.True(CAN_Sample.CAN_Sample.myHandle > 0)
        ' Opening an already open channel still reports success.
        Assert.Equal("CAN Open successful!", Press("open_button"))
        Assert.Equal("CAN_Close successful!", Press("close_button"))

        form.Controls("comport_fld").Text = ""
        Assert.Equal("Error opening channel! Check if the COM port number is correct.", Press("open_button"))
        Assert.Equal(0, CAN_Sample.CAN_Sample.myHandle)
    End Sub

    <Fact>
    Public Sub WriteNeedsAnOpenPort()
        Assert.Equal("COM port is not open!", Press("write_button"))
        Press("open_button")
        Assert.Equal("CAN_Write successful!", Press("write_button"))
        Press("close_button")
    End Sub

    <Fact>
    Public Sub ReadGivesTheFrameWrittenThenEmpty()
        Press("open_button")
        Press("write_button")
        ' Only the prefix is compared because the timestamp changes on each run.
        Assert.StartsWith("CAN_Read successful!" & vbCrLf & "ID: 1FFFFFFF" & vbCrLf & "Size: 8" & vbCrLf & "Data: 0 1 2 3 4 5 6 7 " & vbCrLf & "Flags: 10" & vbCrLf & "Timestamp: ", Press("read_button"))
        Assert.Equal("Message is empty!", Press("read_button"))
        Press("close_button")
    End Sub

    <Fact>
    Public Sub CloseOnlyOnce()
        Press("open_button")
        Assert.Equal("CAN_Close successful!", Press("close_button"))
        Assert.Equal(0, CAN_Sample.CAN_Sample.myHandle)
        Assert.Equal("COM port is not open!", Press("close_button"))
    End Sub

    <Fact>
    Public Sub ClosingTheFormClosesTheChannel()
        Press("open_button")
        form.Close()
        Assert.Equal(0, CAN_Sample.CAN_Sample.myHandle)
        ' The new form shows its welcome box again, and this test ignores that text.
        Messages(Sub() form = New CAN_Sample.CAN_Sample())
        form.Show()
        Assert.Equal("CAN Open successful!", Press("open_button"))
        Press("close_button")
    End Sub
End Class

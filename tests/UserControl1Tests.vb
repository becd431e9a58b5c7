Imports System.Windows.Forms
Imports Xunit
Imports ТестАктивКонтрола

' Windows Forms under Mono is not safe across threads: run one test at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' xUnit builds a new instance for each test, so every test starts with its own form and an empty
''' keyboard, and Dispose closes that form afterwards.
''' </summary>
Public Class UserControl1Tests
    Implements IDisposable

    Private ReadOnly host As New Form()
    Private ReadOnly keyboard As New UserControl1()

    Public Sub New()
        host.Controls.Add(keyboard)
        ' The form must be shown so the keys report Visible as true in the first test.
        host.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Sub Click(ByVal name As String)
        ' Keys are found by their control Name, and PerformClick raises the same Click a mouse
        ' click would.
        CType(keyboard.Controls(name), Button).PerformClick()
    End Sub

    <Fact>
    Public Sub PlacedOnAFormItShowsTheThreeKeys()
        Dim keys = {"Button1", "Button2", "Button3"}.Select(Function(name) keyboard.Controls(name))
        Assert.Equal({"A", "BackSpace", "Enter"}, keys.Select(Function(key) key.Text))
        Assert.All(keys, Sub(key) Assert.True(key.Visible))
    End Sub

    <Fact>
    Public Sub AAppendsAEachTime()
        Click("Button1")
        Click("Button1")
        Assert.Equal("AA", keyboard.Text_KeyBoard)
    End Sub

    <Fact>
    Public Sub BackSpaceDropsTheLastCharacter()
        ' The buffer is set directly so Backspace has more than one character to work on.
        keyboard.Text_KeyBoard = "ABA"
        Click("Button2")
        Assert.Equal("AB", keyboard.Text_KeyBoard)
    End Sub

    <Fact>
    Public Sub BackSpaceOnAnEmptyBufferDoesNothing()
        Click("Button2")
        Assert.Equal("", keyboard.Text_KeyBoard)
    End Sub

    <Fact>
    Public Sub EnterShowsTheBufferThenRaisesOnPressEnterAfterTheBoxIsClosed()
        Dim boxClosed As Boolean = False
        Dim shown As String = Nothing
        Dim received As String = Nothing
        ' This timer ticks on the UI thread, so it can find and close the box while
        ' Click("Button3") is still blocked in it.
        Dim closeBox As New Timer With {.Interval = 200}
        AddHandler closeBox.Tick,
            Sub()
                Dim box As Form = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f IsNot host)
                If box IsNot Nothing Then
                    closeBox.Stop()
                    ' A Ctrl+C key-down (WM_KEYDOWN, &H100) copies the box's text to the clipboard, a line per part.
                    Dim copy = Message.Create(box.Handle, &H100, New IntPtr(Keys.Control Or Keys.C), IntPtr.Zero)
                    box.PreProcessMessage(copy)
                    shown = Clipboard.GetText()
                    boxClosed = True
                    box.Close()
                End If
            End Sub
        ' received is only filled if the event fires after the tick has set boxClosed, which
        ' checks the order.
        AddHandler keyboard.OnPressEnter, Sub(value) If boxClosed Then received = value
        keyboard.Text_KeyBoard = "AB"
        closeBox.Start()
        Click("Button3")
        closeBox.Dispose()
        ' The copied text is split on line feeds, and one whole line must equal "AB".
        Assert.Contains("AB", shown.Split(ControlChars.Lf))
        Assert.Equal("AB", received)
    End Sub
End Class

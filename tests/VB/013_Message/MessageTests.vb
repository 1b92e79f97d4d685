Imports System.Linq
Imports Xunit

Public Class MessageTests
    ''' <summary>
    ''' Runs a call that opens a message box, closes the box from a timer inside its modal loop and
    ''' returns caption, text and icon. Text and icon are read from Mono's MessageBoxForm fields.
    ''' </summary>
    Private Shared Function Shown(ByVal show As Action) As String()
        ' It stays Nothing if no message box opened before show returned, so the caller's equality
        ' assertion fails instead of hanging.
        Dim seen As String() = Nothing
        ' A WinForms timer ticks through the UI thread's message loop, so Tick still fires while
        ' the message box runs its own modal loop inside show().
        Dim t As New Timer With {.Interval = 100}
        AddHandler t.Tick, Sub()
                               ' The box is matched by its type name, and LastOrDefault takes the
                               ' most recently opened one when several forms are open.
                               Dim box As Form = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.GetType().Name = "MessageBoxForm")
                               If box Is Nothing Then Return
                               t.Stop()
                               Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic
                               seen = {box.Text, CStr(box.GetType().GetField("msgbox_text", flags).GetValue(box)),
                                       box.GetType().GetField("alert_type", flags).GetValue(box).ToString()}
                               ' Closing the box ends its modal loop, so show() returns and seen
                               ' can be returned.
                               box.Close()
                           End Sub
        t.Start()
        show()
        t.Dispose()
        Return seen
    End Function

    <Fact>
    Public Sub HandleErrorShowsTheExceptionMessage()
        Dim seen As String() = Shown(Sub() Global.Message.Message.HandleError(New InvalidOperationException("Quantity must be a multiple of the lot size")))
        Assert.Equal({"Error", "Quantity must be a multiple of the lot size", "Error"}, seen)
    End Sub

    <Fact>
    Public Sub BlankTitlesFallBackAndTextIsWorded()
        ' gTitle is shared state, so the Finally resets it for the tests that follow.
        Global.Message.Message.gTitle = "Back Office"
        Try
            ' A title made only of spaces counts as blank and falls back to gTitle, while MsgYesNo
            ' appends " ?" to its text.
            Assert.Equal({"Back Office", "Saved", "Information"}, Shown(Sub() Global.Message.Message.Msg("Saved", "  ")))
            Assert.Equal({"Data exists", "Customer already exists", "Information"}, Shown(Sub() Global.Message.Message.MsgExists("Customer")))
            Assert.Equal({"Back Office", "Save changes ?", "Information"}, Shown(Sub() Global.Message.Message.MsgYesNo("Save changes")))
        Finally
            Global.Message.Message.gTitle = ""
        End Try
    End Sub
End Class

''' <summary>
''' Answers, in order, the modal dialogs that a click opens: a full path for a file dialog, the
''' text of a button for a message box. Every answer must be used by the end.
''' </summary>
Friend Class Dialogs
    Implements IDisposable

    Private ReadOnly replies As New Queue(Of String)
    Private ReadOnly answered As New List(Of Form)

    Friend Sub New(ParamArray answers() As String)
        For Each reply As String In answers
            replies.Enqueue(reply)
        Next
        AddHandler Application.Idle, AddressOf Answer
    End Sub

    Private Sub Answer(ByVal sender As Object, ByVal e As EventArgs)
        Dim dialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) Not TypeOf f Is Form1 AndAlso f.Visible AndAlso Not answered.Contains(f))
        If dialog Is Nothing OrElse replies.Count = 0 Then Exit Sub
        answered.Add(dialog)
        Dim reply As String = replies.Dequeue()
        Dim fileName As ComboBox = dialog.Controls.OfType(Of ComboBox).FirstOrDefault(Function(c) c.GetType() Is GetType(ComboBox) AndAlso Not c.Text.Contains("*"))
        Dim button As Button = dialog.Controls.OfType(Of Button).First(Function(b) b.Text = reply OrElse b.Text = "Open" OrElse b.Text = "Save")
        If fileName IsNot Nothing Then fileName.Text = reply
        dialog.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Answer
        Assert.Empty(replies)
    End Sub

End Class

'FormMain as the program starts it, onto which a test drops files as the user would.
Public Class DropForm
    Inherits FormMain

    'Shows the form and closes the About box that a demo start opens.
    Public Shared Function Start() As DropForm
        Dim form As New DropForm
        Dialogs.Answer(Sub() form.Show())
        Return form
    End Function

    Public Sub Drop(ByVal ParamArray paths As String())
        OnDragDrop(New DragEventArgs(New DataObject(DataFormats.FileDrop, paths), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.Copy))
    End Sub

    Public Function Labels(ByVal list As ListView) As String()
        Return list.Items.Cast(Of ListViewItem)().Select(Function(i) i.SubItems(1).Text).ToArray()
    End Function

    Public Function Checked(ByVal list As ListView) As Integer()
        Return list.Items.Cast(Of ListViewItem)().Where(Function(i) i.Checked).Select(Function(i) i.Index).ToArray()
    End Function

End Class

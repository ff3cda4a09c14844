''' <summary>
''' File dialogs for the chart window.
''' </summary>
Public Class clsFileDialogs
    ''' <summary>
    ''' Shows a save dialog and returns the chosen path, or Nothing when it is cancelled.
    ''' </summary>
    Public Function SaveFile(title As String, defaultExt As String, filter As String) As String
        Using dialog As New SaveFileDialog
            dialog.Title = title
            dialog.DefaultExt = defaultExt
            dialog.Filter = filter
            If dialog.ShowDialog() = DialogResult.OK Then
                Return dialog.FileName
            End If
        End Using
        Return Nothing
    End Function
End Class

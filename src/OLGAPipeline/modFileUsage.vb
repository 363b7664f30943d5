Namespace OLGAPipeline
'File and folder pickers of the view. Each returns the chosen path, or "false" when the user cancels.
Module modFileUsage

    Public Function SelectFile(ByVal strFilter As String, ByVal strInitialPath As String) As String
        Dim dlgFile As New OpenFileDialog
        dlgFile.Filter = strFilter
        dlgFile.InitialDirectory = strInitialPath
        If dlgFile.ShowDialog() <> DialogResult.OK Then Return "false"
        Return dlgFile.FileName
    End Function

    Public Function GetFolderFromAPI(ByVal strInitialPath As String, ByVal strTitle As String) As String
        Dim dlgFolder As New FolderBrowserDialog
        dlgFolder.Description = strTitle
        dlgFolder.SelectedPath = strInitialPath
        If dlgFolder.ShowDialog() <> DialogResult.OK Then Return "false"
        Return dlgFolder.SelectedPath
    End Function

End Module
End Namespace

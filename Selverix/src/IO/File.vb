' Shows Open and Save file dialogs preset with a folder, a file name and a filter, and returns the
' chosen path, or an empty string when the user does not confirm. The overloads chain together:
' the preset ones fill in the dialog and pass it to the one that shows and disposes it. The log
' helpers add the CSV filter.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.Windows.Forms

Namespace IO
    Public NotInheritable Class File

#Region "Directory Paths"
        ' ドキュメントフォルダ（C:\Documents and Settings\login name\My Documents）
        Public Shared MyDocumentPath As String
#End Region

#Region "File Dialog"
        ''' <summary>
        ''' Built once, when the class is first used: a CSV entry and an all-files entry, labelled
        ''' from Text.
        ''' </summary>
        Private Shared LogFileFilter As String = String.Format("{0}(*.csv)|*.csv|{1}(*.*)|*.*", Text.LogFile, Text.AllFile)

        Public Shared Function GetFileName(ByVal dialog As FileDialog, ByVal folder As String, ByVal Filter As String) As String
            Return GetFileName(dialog, folder, Filter, "")
        End Function

        Public Shared Function GetFileName(ByVal dialog As FileDialog, ByVal strfolder As String, ByVal strFilter As String, ByVal strFilename As String) As String
            If String.IsNullOrEmpty(strFilename) = True Then
                dialog.InitialDirectory = strfolder
            Else
                dialog.FileName = System.IO.Path.GetFileName(strFilename)
                Dim folder As String = System.IO.Path.GetDirectoryName(strFilename)
                If String.IsNullOrEmpty(folder) = True Then folder = System.IO.Path.GetPathRoot(strFilename)
                dialog.InitialDirectory = folder
            End If
            dialog.Filter = strFilter
            Return GetFileName(dialog)
        End Function

        Public Shared Function GetFileName(ByRef dialog As FileDialog) As String
            Dim strFilename As String = ""
            ' The dialog is disposed here, so the caller's instance cannot be shown again.
            Using dialog
                If dialog.ShowDialog() = DialogResult.OK Then
                    strFilename = dialog.FileName
                End If
            End Using
            Return strFilename
        End Function

#Region "Log File"
        Public Shared Function GetFileNameForOpenLog(ByVal strInitialDirectory As String) As String
            Return GetFileName(New OpenFileDialog(), strInitialDirectory, LogFileFilter)
        End Function
        Public Shared Function GetFileNameForSaveLog(ByVal strInitialDirectory As String) As String
            Return GetFileName(New SaveFileDialog(), strInitialDirectory, LogFileFilter, "")
        End Function
        ''' <summary>
        ''' Takes the file name before the folder, the reverse of GetFileName's parameter order.
        ''' </summary>
        Public Shared Function GetFileNameForSaveLog(ByVal strFilename As String, ByVal strInitialDirectory As String) As String
            Return GetFileName(New SaveFileDialog(), strInitialDirectory, LogFileFilter, strFilename)
        End Function
#End Region

#End Region
    End Class
End Namespace

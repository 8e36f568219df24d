' Supplies the app's user-facing text as shared read-only properties, each of which fetches one
' string from the project resources, plus helpers that build strings. GetString cuts an ASCII
' string out of a byte buffer, ending at the first zero byte or at a length limit.
' GetFileErrorMessage joins a prefix, a bare file name and an optional exception message. The four
' Get*ErrorMessage helpers only choose which resource prefix they pass to it.
Imports System.Text
Public Class Text

#Region " Texts "
    ''' <summary>
    ''' Texts related to Files & Port.
    ''' </summary>
    ''' <remarks></remarks>
#Region " File "
    ''' <summary>
    ''' Like every property in this class, it has no backing field and reads its resource again each
    ''' time it is accessed.
    ''' </summary>
    Shared ReadOnly Property AllFile() As String
        Get
            Return My.Resources.strAllFile
        End Get
    End Property

    Shared ReadOnly Property [Date]() As String
        Get
            Return My.Resources.strDate
        End Get
    End Property

    Shared ReadOnly Property Range() As String
        Get
            Return My.Resources.strRange
        End Get
    End Property

    Shared ReadOnly Property SaveFile() As String
        Get
            Return My.Resources.strSaveFile
        End Get
    End Property

    Shared ReadOnly Property Time() As String
        Get
            Return My.Resources.strTime
        End Get
    End Property
#End Region

#Region " Text "
    ''' <summary>
    ''' Returns the same resource string as Downloading below.
    ''' </summary>
    Shared ReadOnly Property Download() As String
        Get
            Return My.Resources.strDownloading
        End Get
    End Property

    Shared ReadOnly Property DownloadError() As String
        Get
            Return My.Resources.strDownloadError
        End Get
    End Property

    Shared ReadOnly Property Downloading() As String
        Get
            Return My.Resources.strDownloading
        End Get
    End Property

    Shared ReadOnly Property [Erase]() As String
        Get
            Return My.Resources.strErase
        End Get
    End Property

    Shared ReadOnly Property EraseWarning() As String
        Get
            Return My.Resources.strEraseWarning
        End Get
    End Property

    Shared ReadOnly Property FindAndConnectDevice()
        Get
            Return My.Resources.strFindAndConnectDevice
        End Get
    End Property

    Shared ReadOnly Property FileDataError() As String
        Get
            Return My.Resources.strFileDataError
        End Get
    End Property

    Shared ReadOnly Property FileTooNew() As String
        Get
            Return My.Resources.strFileTooNew
        End Get
    End Property

    Shared ReadOnly Property Item() As String
        Get
            Return My.Resources.strItem
        End Get
    End Property

    Shared ReadOnly Property ListError() As String
        Get
            Return My.Resources.strListError
        End Get
    End Property

    Shared ReadOnly Property LogFile() As String
        Get
            Return My.Resources.strLogFile
        End Get
    End Property

    ''' <summary>
    ''' The resource names differ from the property names here: LogList reads the measurements-list
    ''' string, and LogGraph reads the measurements-graph string.
    ''' </summary>
    Shared ReadOnly Property LogList() As String
        Get
            Return My.Resources.strMeasurementsList
        End Get
    End Property

    Shared ReadOnly Property LogGraph() As String
        Get
            Return My.Resources.strMeasurmentsGraph
        End Get
    End Property

    Shared ReadOnly Property NoRecordFound() As String
        Get
            Return My.Resources.strNoRecordFound
        End Get
    End Property

    Shared ReadOnly Property OpenFile() As String
        Get
            Return My.Resources.strOpenFile
        End Get
    End Property

    Shared ReadOnly Property OpenFileError() As String
        Get
            Return My.Resources.strOpenFileError
        End Get
    End Property

    Shared ReadOnly Property ReadFileError() As String
        Get
            Return My.Resources.strReadFileError
        End Get
    End Property

    Shared ReadOnly Property Reading() As String
        Get
            Return My.Resources.strReading
        End Get
    End Property

    Shared ReadOnly Property RealtimeGraph() As String
        Get
            Return My.Resources.strRealtimeGraph
        End Get
    End Property

    Shared ReadOnly Property Upload() As String
        Get
            Return My.Resources.strUpload
        End Get
    End Property

    Shared ReadOnly Property UploadError() As String
        Get
            Return My.Resources.strUploadError
        End Get
    End Property

    Shared ReadOnly Property Uploading() As String
        Get
            Return My.Resources.strUploading
        End Get
    End Property

    Shared ReadOnly Property WriteFileError() As String
        Get
            Return My.Resources.strWriteFileError
        End Get
    End Property
#End Region
#End Region

#Region " Functions "
    ''' <summary>
    ''' Get a string from a byte array.
    ''' </summary>
    ''' <param name="bytes">
    ''' The byte array to which this function will get a string.
    ''' </param>
    ''' <param name="index">
    ''' The index of the start of the string.
    ''' </param>
    ''' <param name="maxLength">
    ''' The max length of the string from the index.
    ''' </param>
    ''' <returns>The result string.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetString( _
           ByVal bytes() As Byte, ByVal index As Integer, ByVal maxLength As Integer) As String
        Dim toNullLength As Integer
        ' CType(Nothing, Byte) is 0, so this finds the first zero byte at or after index,
        ' searching to the end of the array rather than only within maxLength; for bytes
        ' 65,66,0,67 and index 0 it gives 2, so "AB" is returned.
        toNullLength = Array.IndexOf(bytes, CType(Nothing, Byte), index) - index
        ' With no zero byte, IndexOf returns -1, so the difference is negative and maxLength is
        ' used instead, as it is when the first zero byte lies past the field.
        If toNullLength < 0 OrElse toNullLength > maxLength Then
            ' For bytes 65,66,67,68 with index 0 and maxLength 3, no zero byte is found, so
            ' exactly three bytes are decoded, giving "ABC".
            toNullLength = maxLength
        End If
        ' ASCII decoding turns any byte above 127 into '?', and index plus the chosen length must
        ' stay inside the array, or the encoder throws.
        Return Encoding.ASCII.GetString(bytes, index, toNullLength)
    End Function

#Region " File "
    ''' <summary>
    ''' Get the error message for files or directories.
    ''' </summary>
    ''' <param name="strMessage">The start string.</param>
    ''' <param name="strFilename">The filename which cause error.</param>
    ''' <param name="ex">The exception when error occurs.</param>
    ''' <returns>The translated error message.</returns>
    ''' <remarks></remarks>
    Public Shared Function GetFileErrorMessage( _
            ByVal strMessage As String, _
            ByVal strFilename As String, _
            ByVal ex As Exception)
        Dim strErrorMessage As String
        ' Only the last path segment is kept, so a file name of logs\a.dat yields the prefix, then
        ' " : ", then "a.dat".
        strErrorMessage = String.Format("{0} : {1}", strMessage, System.IO.Path.GetFileName(strFilename))
        ' When no exception is passed, or its message is empty, the result stays on a single line.
        If ex IsNot Nothing AndAlso Not String.IsNullOrEmpty(ex.Message) Then
            strErrorMessage &= vbCrLf & ex.Message
        End If
        Return strErrorMessage
    End Function

    ''' <summary>
    ''' This helper and the three below differ only in the resource prefix they hand to
    ''' GetFileErrorMessage; the file name and exception pass through unchanged.
    ''' </summary>
    Public Shared Function GetOpenFileErrorMessage( _
      ByVal strFilename As String, ByVal ex As Exception)
        Return GetFileErrorMessage(My.Resources.strOpenFileError, strFilename, ex)
    End Function

    Public Shared Function GetReadFileErrorMessage( _
       ByVal strFilename As String, ByVal ex As Exception)
        Return GetFileErrorMessage(My.Resources.strReadFileError, strFilename, ex)
    End Function

    Public Shared Function GetWriteFileErrorMessage( _
       ByVal strFilename As String, ByVal ex As Exception)
        Return GetFileErrorMessage(My.Resources.strWriteFileError, strFilename, ex)
    End Function

    Public Shared Function GetFileDataErrorMessage( _
        ByVal strFilename As String, ByVal ex As Exception)
        Return GetFileErrorMessage(My.Resources.strFileDataError, strFilename, ex)
    End Function
#End Region
#End Region
End Class

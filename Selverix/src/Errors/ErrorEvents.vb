' Defines the arguments, events and exceptions used to report file and list errors. ErrorEventArgs
' carries a file name with an optional message and exception; any part not given stays Nothing.
' ErrorEvents, which Downloader inherits, has five events, and each is raised through four
' protected overloads: file name alone, with an exception, with a message, or with both. The
' file-name-only overload forwards to the exception overload with Nothing, and that overload
' builds its own message. The overloads that take a message pass it on unchanged.
Imports System
Imports System.IO

Namespace Errors
    Public Class ErrorEventArgs
        Inherits EventArgs

        Private _Filename As String
        Private _Message As String
        Private _Exception As Exception

        Sub New(ByVal filename As String)
            Me._Filename = filename
        End Sub
        Sub New(ByVal filename As String, ByVal ex As Exception)
            Me._Filename = filename
            Me._Exception = ex
        End Sub
        Sub New(ByVal filename As String, ByVal message As String)
            Me._Filename = filename
            Me._Message = message
        End Sub
        Sub New(ByVal filename As String, ByVal message As String, ByVal ex As Exception)
            Me._Filename = filename
            Me._Message = message
            Me._Exception = ex
        End Sub

        Public ReadOnly Property Filename() As String
            Get
                Return Me._Filename
            End Get
        End Property

        Public ReadOnly Property Message() As String
            Get
                Return Me._Message
            End Get
        End Property

        Public ReadOnly Property Exception() As Exception
            Get
                Return Me._Exception
            End Get
        End Property
    End Class

    Public Class ErrorEvents
        ''' <summary>
        ''' Raising any of these events with no handler attached does nothing, so a derived class
        ''' can report errors whether or not anyone listens.
        ''' </summary>
        Public Event OpenFileError As EventHandler(Of ErrorEventArgs)
        Public Event ReadFileError As EventHandler(Of ErrorEventArgs)
        Public Event WriteFileError As EventHandler(Of ErrorEventArgs)
        Public Event FileDataError As EventHandler(Of ErrorEventArgs)
        Public Event ListError As EventHandler(Of ErrorEventArgs)
        Protected Sub OnOpenFileError(ByVal strFilename As String)
            ' Nothing is cast to Exception so the call binds to the exception overload rather than
            ' the String one, which would otherwise be ambiguous.
            OnOpenFileError(strFilename, CType(Nothing, Exception))
        End Sub
        Protected Sub OnOpenFileError(ByVal strFilename As String, ByVal ex As Exception)
            ' The message comes from Text.GetOpenFileErrorMessage, given the name and the
            ' exception, which may be Nothing.
            RaiseEvent OpenFileError(Me, New ErrorEventArgs(strFilename, CStr(Text.GetOpenFileErrorMessage(strFilename, ex)), ex))
        End Sub
        Protected Sub OnOpenFileError(ByVal strFilename As String, ByVal strMessage As String)
            ' This overload attaches no exception, so the arguments' Exception is Nothing.
            RaiseEvent OpenFileError(Me, New ErrorEventArgs(strFilename, strMessage))
        End Sub
        Protected Sub OnOpenFileError(ByVal strFilename As String, ByVal strMessage As String, ByVal ex As Exception)
            RaiseEvent OpenFileError(Me, New ErrorEventArgs(strFilename, strMessage, ex))
        End Sub

        Protected Sub OnReadFileError(ByVal strFilename As String)
            OnReadFileError(strFilename, CType(Nothing, Exception))
        End Sub
        Protected Sub OnReadFileError(ByVal strFilename As String, ByVal ex As Exception)
            RaiseEvent ReadFileError(Me, New ErrorEventArgs(strFilename, CStr(Text.GetReadFileErrorMessage(strFilename, ex)), ex))
        End Sub
        Protected Sub OnReadFileError(ByVal strFilename As String, ByVal strMessage As String)
            RaiseEvent ReadFileError(Me, New ErrorEventArgs(strFilename, strMessage))
        End Sub
        Protected Sub OnReadFileError(ByVal strFilename As String, ByVal strMessage As String, ByVal ex As Exception)
            RaiseEvent ReadFileError(Me, New ErrorEventArgs(strFilename, strMessage, ex))
        End Sub

        Protected Sub OnWriteFileError(ByVal strFilename As String)
            OnWriteFileError(strFilename, CType(Nothing, Exception))
        End Sub
        Protected Sub OnWriteFileError(ByVal strFilename As String, ByVal ex As Exception)
            RaiseEvent WriteFileError(Me, New ErrorEventArgs(strFilename, CStr(Text.GetWriteFileErrorMessage(strFilename, ex)), ex))
        End Sub
        Protected Sub OnWriteFileError(ByVal strFilename As String, ByVal strMessage As String)
            RaiseEvent WriteFileError(Me, New ErrorEventArgs(strFilename, strMessage))
        End Sub
        Protected Sub OnWriteFileError(ByVal strFilename As String, ByVal strMessage As String, ByVal ex As Exception)
            RaiseEvent WriteFileError(Me, New ErrorEventArgs(strFilename, strMessage, ex))
        End Sub

        Protected Sub OnFileDataError(ByVal strFilename As String)
            OnFileDataError(strFilename, CType(Nothing, Exception))
        End Sub
        Protected Sub OnFileDataError(ByVal strFilename As String, ByVal ex As Exception)
            RaiseEvent FileDataError(Me, New ErrorEventArgs(strFilename, CStr(Text.GetFileDataErrorMessage(strFilename, ex)), ex))
        End Sub
        Protected Sub OnFileDataError(ByVal strFilename As String, ByVal strMessage As String)
            RaiseEvent FileDataError(Me, New ErrorEventArgs(strFilename, strMessage))
        End Sub
        Protected Sub OnFileDataError(ByVal strFilename As String, ByVal strMessage As String, ByVal ex As Exception)
            RaiseEvent FileDataError(Me, New ErrorEventArgs(strFilename, strMessage, ex))
        End Sub

        Protected Sub OnListError(ByVal strFilename As String)
            OnListError(strFilename, CType(Nothing, Exception))
        End Sub
        Protected Sub OnListError(ByVal strFilename As String, ByVal ex As Exception)
            ' Unlike the other events, the list message is built here. It joins the list-error
            ' text, " : ", the file name without its folder, a line break, and the exception's
            ' message (or nothing when there is no exception). Example: logs\a.csv with an
            ' exception saying Bad gives the list-error text, " : a.csv", a new line, then Bad.
            Dim strMessage As String = String.Format("{0} : {1}{2}{3}", Text.ListError, Path.GetFileName(strFilename), ControlChars.NewLine, If(ex IsNot Nothing, ex.Message, ""))
            RaiseEvent ListError(Me, New ErrorEventArgs(strFilename, strMessage, ex))
        End Sub
        Protected Sub OnListError(ByVal strFilename As String, ByVal strMessage As String)
            RaiseEvent ListError(Me, New ErrorEventArgs(strFilename, strMessage))
        End Sub
        Protected Sub OnListError(ByVal strFilename As String, ByVal strMessage As String, ByVal ex As Exception)
            RaiseEvent ListError(Me, New ErrorEventArgs(strFilename, strMessage, ex))
        End Sub
    End Class

    ''' <summary>
    ''' A thin exception type that only carries the given message, like the three that follow.
    ''' </summary>
    Public Class OpenFileErrorException
        Inherits System.Exception

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ReadErrorException
        Inherits System.Exception

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class WriteErrorException
        Inherits System.Exception

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class ListErrorException
        Inherits System.Exception

        Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub
    End Class

    Public Class FileDataErrorException
        Inherits System.Exception

        ''' <summary>
        ''' FileDataErrorException always uses this fixed text; its only constructor takes no
        ''' message.
        ''' </summary>
        Private Const DATA_ERROR_MESSAGE As String = "The file include some invalid data or the file has been damaged."

        Sub New()
            MyBase.New(DATA_ERROR_MESSAGE)
        End Sub

    End Class
End Namespace

Namespace IO
    ''' <summary>
    ''' The compared results abour file header.
    ''' </summary>
    ''' <remarks></remarks>
    Public Enum FileHeaderComparedResult
        ''' <summary>
        ''' Identity is 0, the default value; member order sets the numeric values.
        ''' </summary>
        Identity
        VersionTooOld
        VersionTooNew
        Different
    End Enum
End Namespace

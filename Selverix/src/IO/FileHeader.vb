' Builds, compares, reads and writes a fixed 40-byte file header: a 16-byte magic, its bitwise
' complement, a packed version and an item count. Compare checks whether two headers share both
' magic arrays, then which one has the older version. Write emits the fields in the same order
' that Read consumes them, so a written header reads back field for field.
Imports System.Runtime.InteropServices
Imports System.IO
Imports System.Text

Namespace IO

Public Class FileHeader

    ' Preserve data from boundary
    ' MAGIC 1 - MAGIC 2 - VERSION, TOTAL ITEM
    Private Const MagicLength As Integer = 16
    Private Const VersionLength As Integer = 4
    Private Const TotalItemLength As Integer = 4

    ''' <summary>
    ''' 2 × 16 + 4 + 4 = 40 bytes, exactly what Write emits and Read consumes.
    ''' </summary>
    Public Const Length As Integer = 2 * MagicLength + VersionLength + TotalItemLength

    Dim _Magic1 As Byte()
    Dim _Magic2 As Byte()
    Dim _Version As Integer
    Dim _TotalItem As Integer

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Packs one byte per part from the top byte down, leaving the low byte zero; major 1, minor 2,
    ''' revision 3 gives &amp;H01020300.
    ''' </summary>
    Public Sub New(ByVal magic As String, ByVal major As Integer, ByVal minor As Integer, ByVal revision As Integer)
        Me.New(magic, major << 24 Or minor << 16 Or revision << 8)
    End Sub

    Public Sub New(ByVal magic As String, ByVal version As Integer)
        Me.Magic1 = Encoding.ASCII.GetBytes(magic)
        ' Truncates or zero-pads the ASCII bytes to exactly 16, so Compare can index 0 to 15 on
        ' every header built this way.
        ReDim Preserve Me.Magic1(MagicLength - 1)

        ' Each byte is complemented; for example &H41 gives &HBE, and each padding zero gives
        ' &HFF.
        ReDim Me.Magic2(MagicLength - 1)
        For i As Integer = 0 To MagicLength - 1
            Me.Magic2(i) = Me.Magic1(i) Xor &HFF
        Next

        Me.Version = version
    End Sub

    Private Property Magic1 As Byte()
        Get
            Return _Magic1
        End Get
        Set(ByVal value As Byte())
            _Magic1 = value
        End Set
    End Property

    Private Property Magic2 As Byte()
        Get
            Return _Magic2
        End Get
        Set(ByVal value As Byte())
            _Magic2 = value
        End Set
    End Property

    Public Property Version As Integer
        Get
            Return _Version
        End Get
        Set(ByVal value As Integer)
            _Version = value
        End Set
    End Property

    Public Property TotalItem As Integer
        Get
            Return _TotalItem
        End Get
        Set(ByVal value As Integer)
            _TotalItem = value
        End Set
    End Property

    ''' <summary>
    ''' Both magic arrays must match before versions are looked at, and the result is relative to
    ''' h1: VersionTooOld means h1's version is lower than h2's. TotalItem is not compared.
    ''' </summary>
    Public Shared Function Compare(ByVal h1 As FileHeader, ByVal h2 As FileHeader) _
            As FileHeaderComparedResult
        Try
            For i As Integer = 0 To MagicLength - 1
                If h1.Magic1(i) <> h2.Magic1(i) Then
                    Return FileHeaderComparedResult.Different
                End If

                If h1.Magic2(i) <> h2.Magic2(i) Then
                    Return FileHeaderComparedResult.Different
                End If
            Next

            If h1.Version < h2.Version Then Return FileHeaderComparedResult.VersionTooOld
            If h1.Version > h2.Version Then Return FileHeaderComparedResult.VersionTooNew

        Catch ex As Exception
            Throw
        End Try

        Return FileHeaderComparedResult.Identity
    End Function

    Public Shared Function Read(ByVal r As System.IO.BinaryReader) As FileHeader
        Dim h As New FileHeader
        Try
            ' At the end of the stream ReadBytes returns fewer bytes, so a truncated file gives
            ' short arrays here rather than an exception.
            h.Magic1 = r.ReadBytes(MagicLength)
            h.Magic2 = r.ReadBytes(MagicLength)

            h.Version = r.ReadInt32()
            h.TotalItem = r.ReadInt32()

        Catch ex As Exception
            Throw
        End Try

        Return h
    End Function

    Public Shared Sub Write(ByVal h As FileHeader, ByVal w As BinaryWriter)
        Write(h, w, h.TotalItem)
    End Sub

    ''' <summary>
    ''' Writes totalItem in place of h.TotalItem, leaving the header object unchanged.
    ''' </summary>
    Public Shared Sub Write(ByVal h As FileHeader, ByVal w As BinaryWriter, ByVal totalItem As Integer)
        Try
            w.Write(h.Magic1)
            w.Write(h.Magic2)

            w.Write(h.Version)
            w.Write(totalItem)

        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class

End Namespace

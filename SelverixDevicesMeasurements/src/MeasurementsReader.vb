''' <summary>
''' Reads measured datasets from a file: the constructor gives the base reader an empty List(Of
''' MeasuredDataset), and each ReadOne call parses one dataset from the base class's StreamReader.
''' </summary>
Public Class MeasurementsReader
  Inherits TextReader

  Public Sub New(ByVal owner As System.Windows.Forms.Form, _
                 ByVal fileName As String, _
                 ByVal dialogBoxTitle As String, _
                 ByVal message As String, _
                 ByVal max As Int32)
    MyBase.New(owner, _
               fileName, _
               New List(Of MeasuredDataset), _
               dialogBoxTitle, _
               message, _
               max)
    Me.ShowErrorMessage = True
  End Sub

  Protected Overrides Function ReadOne() As Object
    Try
      ' Each call picks up where the shared StreamReader was left, so datasets come out in file
      ' order.
      Return MeasuredDataset.Read(Me.StreamReader)
    Catch exception As Exception
      ' A bare Throw rethrows the same exception and keeps its original stack trace.
      Throw
    End Try
  End Function

End Class

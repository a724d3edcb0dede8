Imports System.IO.Ports

Public Class LE4CameraCommunicator
    Inherits CameraCommunicator

    Public Sub New(ByRef cmpPt As SerialPort)
        MyBase.New(cmpPt)
    End Sub

    Overrides Function GetInstName() As String
        Return "LE4"
    End Function
End Class

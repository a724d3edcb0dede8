Imports System.IO.Ports

Public Class LE5LiteCameraCommunicator
    Inherits CameraCommunicator

    Public Sub New(ByRef cmpPt As SerialPort)
        MyBase.New(cmpPt)
    End Sub

    Overrides Function GetInstName() As String
        Return "LE5Lite"
    End Function
End Class

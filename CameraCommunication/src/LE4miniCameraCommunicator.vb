Imports System.IO.Ports

Public Class LE4miniCameraCommunicator
    Inherits CameraCommunicator

    Public Sub New(ByRef cmpPt As SerialPort)
        MyBase.New(cmpPt)
    End Sub

    Overrides Function GetInstName() As String
        Return "LE4mini"
    End Function
End Class

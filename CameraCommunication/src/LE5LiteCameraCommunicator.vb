Imports System.IO.Ports

''' <summary>
''' Factory picks this type only when the model reply is the whole line LE5Lite, not LE5.
''' </summary>
Public Class LE5LiteCameraCommunicator
    Inherits CameraCommunicator

    Public Sub New(ByRef comPt As SerialPort)
        MyBase.New(comPt)
    End Sub

    Overrides Function GetInstName() As String
        Return "LE5Lite"
    End Function
End Class

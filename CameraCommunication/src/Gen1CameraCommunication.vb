Imports System.IO.Ports

''' <summary>
''' Adds no overrides, so each call runs the base CameraCommunicator code unchanged.
''' </summary>
Public Class Gen1CameraCommunication
    Inherits CameraCommunicator

    Public Sub New(ByRef comPt As SerialPort)
        MyBase.New(comPt)
    End Sub
End Class

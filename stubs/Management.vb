' Stand-in for Windows' WMI (System.Management), not part of the tool: Mono's
' ManagementObjectSearcher.Get throws NotImplementedException. Built into the program only where
' the build is not on Windows. It holds just what FirmwareUpdateForm_Load calls, and reports no
' PnP entities, as this machine has none.
Namespace Global.System.Management
    Public Class ManagementObjectSearcher
        Public Sub New(queryString As String)
        End Sub

        Public Function [Get]() As ManagementObjectCollection
            Return New ManagementObjectCollection()
        End Function

        Public Sub Dispose()
        End Sub
    End Class

    Public Class ManagementObjectCollection
        Inherits Collections.Generic.List(Of ManagementObject)

        Public Sub Dispose()
        End Sub
    End Class

    Public Class ManagementObject
        Inherits Collections.Generic.Dictionary(Of String, Object)
    End Class
End Namespace

' Stand-in for WMI and for the COM side of GetObject, which Mono can't serve ("Cannot create ActiveX
' component"). GetObject in the global namespace is found ahead of Microsoft.VisualBasic's: it answers
' "WinMgmts:" with a small WMI stand-in and hands every other call on to Interaction.GetObject.
Public Module WmiStandIn
    Public Function GetObject(Optional PathName As String = Nothing, Optional [Class] As String = Nothing) As Object
        If PathName IsNot Nothing AndAlso PathName.StartsWith("winmgmts:", StringComparison.OrdinalIgnoreCase) Then Return New WmiServices()
        Return Microsoft.VisualBasic.Interaction.GetObject(PathName, [Class])
    End Function
End Module

Public Class WmiServices
    ''' <summary>Win32_BaseBoard alone: this machine's board, with its serial number.</summary>
    Public Function InstancesOf(strClass As String) As Object
        If Not String.Equals(strClass, "Win32_BaseBoard", StringComparison.OrdinalIgnoreCase) Then Throw New COMException("Invalid class: " & strClass)
        Return {New BaseBoard()}
    End Function
End Class

Public Class BaseBoard
    ''' <summary>Read from /sys/class/dmi/id/board_serial, else /etc/machine-id, else the machine's name: never empty.</summary>
    Public ReadOnly Property SerialNumber As String
        Get
            For Each source In {"/sys/class/dmi/id/board_serial", "/etc/machine-id"}
                Try
                    Dim s = File.ReadAllText(source).Trim()
                    If s <> "" Then Return s
                Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is UnauthorizedAccessException
                End Try
            Next
            Return Environment.MachineName
        End Get
    End Property
End Class

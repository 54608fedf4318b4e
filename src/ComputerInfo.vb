Imports System.Management

''' <summary>
''' Identifiers of this computer for the licence request (WMI on Windows). A value that can't be
''' read gives an empty string, so the request is still made.
''' </summary>
Friend Class ComputerInfo

    Friend Shared Function GetProcessorId() As String
        Return WartoscWmi("SELECT ProcessorId FROM Win32_Processor", "ProcessorId")
    End Function

    Friend Shared Function GetMotherBoardID() As String
        Return WartoscWmi("SELECT SerialNumber FROM Win32_BaseBoard", "SerialNumber")
    End Function

    Friend Shared Function GetVolumeSerial(ByVal Dysk As String) As String
        Return WartoscWmi("SELECT VolumeSerialNumber FROM Win32_LogicalDisk WHERE DeviceID = '" & Dysk & ":'", "VolumeSerialNumber")
    End Function

    Private Shared Function WartoscWmi(ByVal Zapytanie As String, ByVal Pole As String) As String
        Try
            Using Szukacz As New ManagementObjectSearcher(Zapytanie)
                For Each Obiekt As ManagementObject In Szukacz.Get()
                    If Obiekt(Pole) IsNot Nothing Then Return Obiekt(Pole).ToString.Trim
                Next
            End Using
        Catch ex As Exception
        End Try
        Return ""
    End Function

End Class

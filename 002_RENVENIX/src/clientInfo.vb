'Datos de la maquina que se informan al web service; lo que la maquina no informa queda vacio
Public Class clientInfo

    ''' <summary>
    ''' Each of these is filled while the object is built, before the constructor body runs. If WMI
    ''' lacks the class or the property, the field is left as "" instead of construction failing.
    ''' </summary>
    Public serialNumber As String = LeerWmi("Win32_BIOS", "SerialNumber")
    Public processorId As String = LeerWmi("Win32_Processor", "ProcessorId")
    Public machineIP As String = ""
    Public machineName As String = Environment.MachineName
    Public machineUserName As String = Environment.UserName

    Public Sub New()
        Try
            ' Keeps the first IPv4 address that the host name resolves to and skips IPv6 entries.
            ' A failed lookup leaves machineIP as "".
            For Each ip As System.Net.IPAddress In System.Net.Dns.GetHostAddresses(System.Net.Dns.GetHostName())
                If ip.AddressFamily = System.Net.Sockets.AddressFamily.InterNetwork Then
                    machineIP = ip.ToString()
                    Exit For
                End If
            Next
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Reads only the first instance of the class. No instances, or any error, gives "".
    ''' </summary>
    Private Shared Function LeerWmi(ByVal Clase As String, ByVal Propiedad As String) As String
        Try
            For Each mo As System.Management.ManagementObject In New System.Management.ManagementClass(Clase).GetInstances()
                Return Convert.ToString(mo(Propiedad)).Trim()
            Next
        Catch
        End Try
        Return ""
    End Function

End Class

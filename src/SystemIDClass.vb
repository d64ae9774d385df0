''' <summary>
''' Ids of this machine that a registration is bound to: each stays the same on one machine and
''' differs between machines. None holds a ":", the separator of the registered Type value.
''' </summary>
Friend Class SystemIDClass
    Private ReadOnly productCode As String

    Public Sub New(ByVal productCode As String)
        Me.productCode = productCode
    End Sub

    ''' <summary>The machine's id for this product, from the other three ids</summary>
    Public Function GetSystemID() As String
        Return Hash(productCode & GetProcessorID() & HrdDriveID() & GetMACID())
    End Function

    ''' <summary>The system drive's size and format</summary>
    Public Function HrdDriveID() As String
        Dim drive As New DriveInfo(Path.GetPathRoot(GetType(Object).Assembly.Location))
        Return Hash(drive.Name & drive.DriveFormat & drive.TotalSize)
    End Function

    ''' <summary>The processors and the machine that they run</summary>
    Public Function GetProcessorID() As String
        Return Hash(Environment.ProcessorCount & Environment.GetEnvironmentVariable("PROCESSOR_IDENTIFIER") & Environment.MachineName)
    End Function

    ''' <summary>The first network card's MAC address, in hex digits</summary>
    Public Function GetMACID() As String
        For Each card As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            If card.NetworkInterfaceType <> NetworkInterfaceType.Loopback AndAlso card.GetPhysicalAddress().GetAddressBytes().Length > 0 Then
                Return card.GetPhysicalAddress().ToString()
            End If
        Next
        Return ""
    End Function

    Private Shared Function Hash(ByVal text As String) As String
        Using hasher As MD5 = MD5.Create()
            Return BitConverter.ToString(hasher.ComputeHash(Encoding.UTF8.GetBytes(text)), 0, 8).Replace("-", "")
        End Using
    End Function
End Class

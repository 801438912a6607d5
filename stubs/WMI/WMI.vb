'***************************************************************************************************
' STAND-IN for WMI (System.Management), compiled into DWG Search only off Windows, where Mono's
' System.Management throws NotImplementedException. Only the members that HardwareFingerprint calls,
' and only the WMI classes that DWG Search turns on (the BIOS and the disks): their properties are
' answered from this machine's /sys data, Nothing where the machine has none.
'***************************************************************************************************
Option Strict Off
Option Explicit On

Namespace Global.System.Management

    Friend Class ManagementObject
        Private ReadOnly m_values As New Dictionary(Of String, Object)

        Default Public ReadOnly Property Item(ByVal sPropertyName As String) As Object
            Get
                Dim oValue As Object = Nothing
                m_values.TryGetValue(sPropertyName, oValue)
                Return oValue
            End Get
        End Property

        Friend Sub Add(ByVal sPropertyName As String, ByVal oValue As Object)
            If oValue IsNot Nothing Then m_values(sPropertyName) = oValue
        End Sub

        ''' <summary>
        ''' The first line of a /sys file; Nothing when it is missing or can't be read.
        ''' </summary>
        Friend Shared Function ReadLine(ByVal sPath As String) As String
            Try
                Dim sLine As String = File.ReadAllLines(sPath)(0).Trim
                Return If(sLine = "", Nothing, sLine)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
    End Class

    Friend Class ManagementObjectCollection
        Inherits List(Of ManagementObject)
    End Class

    Friend Class ManagementClass
        Private ReadOnly m_sPath As String

        Public Sub New(ByVal sPath As String)
            m_sPath = sPath
        End Sub

        Public Function GetInstances() As ManagementObjectCollection
            Const DMI As String = "/sys/class/dmi/id/"
            Dim instances As New ManagementObjectCollection
            Dim mo As ManagementObject
            Select Case m_sPath
                Case "Win32_BIOS"
                    mo = New ManagementObject
                    mo.Add("Manufacturer", ManagementObject.ReadLine(DMI & "bios_vendor"))
                    mo.Add("SMBIOSBIOSVersion", ManagementObject.ReadLine(DMI & "bios_version"))
                    mo.Add("ReleaseDate", ManagementObject.ReadLine(DMI & "bios_date"))
                    mo.Add("SerialNumber", ManagementObject.ReadLine(DMI & "product_serial"))
                    instances.Add(mo)
                Case "Win32_DiskDrive"
                    For Each sBlock As String In Directory.GetDirectories("/sys/block")
                        If Directory.Exists(sBlock & "/device") Then
                            mo = New ManagementObject
                            mo.Add("Model", ManagementObject.ReadLine(sBlock & "/device/model"))
                            mo.Add("SerialNumber", ManagementObject.ReadLine(sBlock & "/device/serial"))
                            mo.Add("TotalSectors", ManagementObject.ReadLine(sBlock & "/size"))
                            instances.Add(mo)
                        End If
                    Next
            End Select
            Return instances
        End Function
    End Class

End Namespace

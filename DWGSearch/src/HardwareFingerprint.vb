Option Strict Off
Option Explicit On

'***************************************************************************************************
'Name:          HardwareFingerprint
'Synopsis:      Identifies this machine by the parts chosen with the Use... flags, read through WMI.
'               Value is the first ReturnLength characters of a hash of their identifiers.
'***************************************************************************************************
Public Class HardwareFingerprint

    Public UseCpuID As Boolean
    Public UseBiosID As Boolean
    Public UseDiskID As Boolean
    Public UseBaseID As Boolean
    Public UseVideoID As Boolean
    Public UseMacID As Boolean
    Public ReturnLength As Integer = 16

    Public ReadOnly Property Value() As String
        Get
            Dim sIds As String = ""
            If UseCpuID Then sIds &= Identifier("Win32_Processor", "ProcessorId", "Name", "Manufacturer")
            If UseBiosID Then sIds &= Identifier("Win32_BIOS", "Manufacturer", "SMBIOSBIOSVersion", "ReleaseDate", "SerialNumber")
            If UseDiskID Then sIds &= Identifier("Win32_DiskDrive", "Model", "SerialNumber", "TotalSectors")
            If UseBaseID Then sIds &= Identifier("Win32_BaseBoard", "Manufacturer", "Product", "SerialNumber")
            If UseVideoID Then sIds &= Identifier("Win32_VideoController", "Name", "DriverVersion")
            If UseMacID Then sIds &= Identifier("Win32_NetworkAdapterConfiguration", "MACAddress")

            Dim sHash As String = ""
            Using md5 As MD5 = MD5.Create()
                For Each b As Byte In md5.ComputeHash(System.Text.Encoding.UTF8.GetBytes(sIds))
                    sHash &= b.ToString("X2")
                Next
            End Using
            Return Left(sHash, ReturnLength)
        End Get
    End Property

    ''' <summary>
    ''' The properties of the first instance of the WMI class (for network adapters, the first one
    ''' with IP enabled), joined.
    ''' </summary>
    Private Function Identifier(ByVal sWmiClass As String, ByVal ParamArray sProperties() As String) As String
        Dim sId As String = ""
        For Each mo As ManagementObject In New ManagementClass(sWmiClass).GetInstances()
            If sWmiClass <> "Win32_NetworkAdapterConfiguration" OrElse mo("IPEnabled") = True Then
                For Each sProperty As String In sProperties
                    If mo(sProperty) IsNot Nothing Then sId &= mo(sProperty).ToString
                Next
                Exit For
            End If
        Next
        Return sId
    End Function

End Class

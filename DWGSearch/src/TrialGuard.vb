Imports System.Security.Cryptography
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports System.Globalization
Imports System.Math
''' <summary>
''' Keeps trial and license state in per-user VB settings (GetSetting/SaveSetting), all under
''' section "position" of an application name made by encrypting the assembly name plus major
''' version with SectionKey. IsLicensed compares a stored value under "01" with a decrypted
''' RegistrationCode or a hardware fingerprint. preatirziu records a start date under "02" and
''' returns the days left of 30, also keeping them in lZileramase. UpdateTrialState reads
''' lZileramase, so preatirziu must run first for it to see a current count. A counter under "L" is
''' read by CiteClickuri and raised by InregClickuri.
''' </summary>
Module TrialGuard
    ''' <summary>
    ''' Every method builds its settings application name with this helper and SectionKey, so
    ''' changing the provider or SectionKey points all reads at a different, empty location.
    ''' </summary>
    Public SymmCrypto As SymmCrypto = New SymmCrypto(SymmCrypto.SymmProvEnum.DES)
    Public lZileramase As Long
    Public SettingsKey As String = "9RmcU"
    Public SectionKey As String = "A7Xst"
    ''' <summary>
    ''' Declared without a type, so it is Object; when it is not empty, its decryption replaces the
    ''' hardware fingerprint as the expected value.
    ''' </summary>
    Public RegistrationCode = ""
    Public ExpectedFingerprint As String = ""
#Region " VERIFICA "
    Function IsLicensed() As Boolean
        Dim cH As String
        Dim pos As HardwareFingerprint
        ' The value under "01" is decrypted with SettingsKey, not SectionKey; when nothing is
        ' stored, the default "01" goes to Decrypt.
        cH = GetSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, TrialGuard.SectionKey), "position", "01")
        cH = SymmCrypto.Decrypt(cH, SettingsKey)

        ' Only BIOS and disk identifiers feed the fingerprint, with ReturnLength set to 16.
        pos = New HardwareFingerprint
        With pos
            .UseCpuID = False
            .UseBiosID = True
            .UseDiskID = True
            .UseBaseID = False
            .UseVideoID = False
            .UseMacID = False
            .ReturnLength = 16
        End With
        If RegistrationCode <> "" Then
            ExpectedFingerprint = SymmCrypto.Decrypt(RegistrationCode, SectionKey)
        Else
            ExpectedFingerprint = pos.Value
        End If

        ' An empty decrypted value is rejected even when the expected value is also empty.
        If cH = ExpectedFingerprint And cH <> "" Then
            Return True
        Else
            Return False
        End If
    End Function

#End Region

#Region "=================== EXPIRARE ====================="
    Function preatirziu() As Long
        Dim pre0 As String
        Dim pre1 As Date
        Dim pre2 As Date
        Dim pre4 As IFormatProvider
        Dim dat2 As String
        pre0 = GetSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, TrialGuard.SectionKey), "position", "02")
        ' On first run, today's date, round-tripped through "MM-dd-yyyy" in en-US, is stored as
        ' the trial start.
        If pre0 = "" Then
            dat2 = Convert.ToDateTime(DateTime.Now.Date.ToString()).ToString("MM-dd-yyyy")
            pre4 = New CultureInfo("en-US", True)
            pre1 = DateTime.ParseExact(dat2, "MM-dd-yyyy", pre4)
            SaveSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, TrialGuard.SectionKey), "position", "02", pre1.ToString)
        Else
            Try
                ' CDate parses with the current culture; if it cannot read the stored text, the
                ' error is reported and End stops the application.
                pre1 = CDate(pre0)
            Catch exp As Exception
                Base.clsError.FormatErrorText(exp, "")
                End
            End Try
        End If
        dat2 = Convert.ToDateTime(DateTime.Now.Date.ToString()).ToString("MM-dd-yyyy")
        pre4 = New CultureInfo("en-US", True)
        pre2 = DateTime.ParseExact(dat2, "MM-dd-yyyy", pre4)
        'diferenta intre date in zile
        lZileramase = 30 - DateDiff(DateInterval.Day, pre1, pre2)
        If lZileramase < 0 Then lZileramase = 0
        Return lZileramase

    End Function
#End Region

    Function CiteClickuri() As Integer
        Dim cliv As Integer
        Dim cliv_B As String
        ' A missing count defaults to "0"; CInt throws if the stored text is not numeric.
        cliv_B = GetSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, TrialGuard.SectionKey), "position", "L", "0")
        cliv = CInt(cliv_B)
        Return cliv
    End Function

    Function Cind() As String
        ' Returns the first ten characters of the stored start date, or an empty string when none
        ' is set.
        Return Mid(GetSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, TrialGuard.SectionKey), "position", "02"), 1, 10)
    End Function

#Region "--- inregistrare nr clickuri---"
    Public Sub InregClickuri()
        Dim liv As Integer
        Dim liv_B As String
        liv_B = GetSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, TrialGuard.SectionKey), "position", "L", "0")
        liv = CInt(liv_B)
        ' Reads the count and writes it back one higher on each call.
        SaveSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, SectionKey), "position", "L", (liv + 1).ToString)
    End Sub
#End Region

#Region " Expirare --- "
    Sub UpdateTrialState()
        Dim pre0 As String
        Dim pre1 As DateTime
        ' Runs only while "03" is unset; each branch that moves the date also sets "03" to "1", so
        ' the start date moves at most once.
        If GetSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, SectionKey), "position", "03") = "" Then
            pre0 = GetSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, SectionKey), "position", "02")
            If pre0 = "" Then
                pre1 = Today
                SaveSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, SectionKey), "position", "02", pre1.ToString)
            Else
                ' lZileramase holds the result of the latest preatirziu call, or 0 if none ran.
                ' With 0 left, the start becomes 20 days ago, so preatirziu next gives 10.
                If lZileramase <= 0 Then
                    pre1 = Today.AddDays(-20)
                    SaveSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, SectionKey), "position", "03", "1")
                    SaveSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, SectionKey), "position", "02", pre1.ToString)
                ElseIf lZileramase < 10 Then
                    ' Example: with 6 days left (24 elapsed), the start moves 10 days later, so
                    ' preatirziu next gives 16.
                    pre1 = CDate(pre0).AddDays(10)
                    SaveSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, SectionKey), "position", "03", "1")
                    SaveSetting(SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, SectionKey), "position", "02", pre1.ToString)
                End If
            End If
        End If
    End Sub
#End Region

End Module

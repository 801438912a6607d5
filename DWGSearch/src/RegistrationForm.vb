''' <summary>
''' Shows this machine's fingerprint and the trial days left, and takes the registration key that the
''' vendor gives for that fingerprint.
''' </summary>
Public Class RegistrationForm

    Private Sub RegistrationForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'IsLicensed computes this machine's fingerprint into ExpectedFingerprint.
        TrialGuard.IsLicensed()
        txtFingerprint.Text = TrialGuard.ExpectedFingerprint
        lblDaysLeft.Text = "Trial days left: " & TrialGuard.lZileramase.ToString
    End Sub

    ''' <summary>
    ''' Stores the key where TrialGuard.IsLicensed reads it. A key that does not license this machine
    ''' is not kept.
    ''' </summary>
    Private Sub btnRegister_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnRegister.Click
        Dim sSection As String = TrialGuard.SymmCrypto.Encrypt(My.Application.Info.AssemblyName & My.Application.Info.Version.Major.ToString, TrialGuard.SectionKey)
        Dim bLicensed As Boolean
        SaveSetting(sSection, "position", "01", txtKey.Text.Trim)
        Try
            bLicensed = TrialGuard.IsLicensed()
        Catch ex As Exception
            bLicensed = False
        End Try
        If bLicensed Then
            lblResult.Text = "Thank you. The program is registered."
        Else
            SaveSetting(sSection, "position", "01", "")
            lblResult.Text = "This registration key is not valid for this computer."
        End If
    End Sub

End Class

Option Strict Off
Option Explicit On

'***************************************************************************************************
'Name:          clsMainFormSettings
'Synopsis:      Keeps a form's position, size and window state in the user's settings, under the
'               application's name, and puts them back when the form is loaded again.
'***************************************************************************************************
Public Class clsMainFormSettings

    Private Const SECTION As String = "FormSettings"

    Public Sub LoadFormSettings(ByVal frm As Form)
        Dim sApp As String = My.Application.Info.AssemblyName
        'Nothing saved yet: the form keeps its designed place and size.
        If GetSetting(sApp, SECTION, "Width", "") = "" Then Exit Sub

        frm.StartPosition = FormStartPosition.Manual
        frm.Left = CInt(GetSetting(sApp, SECTION, "Left", CStr(frm.Left)))
        frm.Top = CInt(GetSetting(sApp, SECTION, "Top", CStr(frm.Top)))
        frm.Width = CInt(GetSetting(sApp, SECTION, "Width", CStr(frm.Width)))
        frm.Height = CInt(GetSetting(sApp, SECTION, "Height", CStr(frm.Height)))
        frm.WindowState = CType(CInt(GetSetting(sApp, SECTION, "WindowState", "0")), FormWindowState)
    End Sub

    Public Sub SaveFormSettings(ByVal frm As Form)
        Dim sApp As String = My.Application.Info.AssemblyName
        'A maximized or minimized form keeps the bounds it returns to.
        Dim rBounds As Rectangle = If(frm.WindowState = FormWindowState.Normal, frm.Bounds, frm.RestoreBounds)

        SaveSetting(sApp, SECTION, "Left", CStr(rBounds.Left))
        SaveSetting(sApp, SECTION, "Top", CStr(rBounds.Top))
        SaveSetting(sApp, SECTION, "Width", CStr(rBounds.Width))
        SaveSetting(sApp, SECTION, "Height", CStr(rBounds.Height))
        SaveSetting(sApp, SECTION, "WindowState", CStr(CInt(If(frm.WindowState = FormWindowState.Minimized, FormWindowState.Normal, frm.WindowState))))
    End Sub

End Class

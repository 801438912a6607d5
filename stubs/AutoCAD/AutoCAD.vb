'***************************************************************************************************
' STAND-IN for AutoCAD and ObjectDBX (a CAD system), compiled into DWG Indexer only off Windows, where
' CreateObject makes the class whose ProgId fits. It is one AutoCAD version (18) with only the members
' that clsObjectDBXLateBind calls. It reads no real DWG: its drawing is a UTF-8 text file, one entity
' a line:
'   MODEL TEXT <text>       PAPER TEXT <text>       text in model or paper space
'   MODEL INSERT <name>     PAPER INSERT <name>     a block reference
'   BLOCK <name>            BLOCK <name> TEXT <text>  a block definition, and text inside it
' A file with any other line does not open.
'***************************************************************************************************
Option Strict Off
Option Explicit On

Namespace Global.AutoCADStandIn

    <ComVisible(True), ProgId("AutoCAD.Application.18")>
    Public Class AcadApplication
        Public Visible As Boolean
        Public ActiveDocument As New AcadDocument

        Public Function GetInterfaceObject(ByVal sProgId As String) As Object
            If sProgId <> "ObjectDBX.AxDbDocument.18" Then Throw New COMException("Problem in loading application")
            Return New AxDbDocument
        End Function

        Public Sub Quit()
            ActiveDocument = Nothing
        End Sub
    End Class

    Public Class AcadDocument
        Public Sub Close(ByVal bSaveChanges As Boolean, ByVal sFileName As String)
        End Sub
    End Class

    <ComVisible(True), ProgId("ObjectDBX.AxDbDocument.18")>
    Public Class AxDbDocument
        Public Blocks As New List(Of AcadBlock)
        Public ModelSpace As AcadBlock
        Public PaperSpace As AcadBlock

        Public Sub Open(ByVal sPath As String)
            Dim blocks As New List(Of AcadBlock) From {New AcadBlock("*Model_Space", True), New AcadBlock("*Paper_Space", True)}
            For Each sLine As String In System.IO.File.ReadAllLines(sPath, System.Text.Encoding.UTF8)
                Dim sParts() As String = sLine.Split(New Char() {" "c}, 3)
                If sParts.Length = 3 AndAlso (sParts(0) = "MODEL" Or sParts(0) = "PAPER") AndAlso (sParts(1) = "TEXT" Or sParts(1) = "INSERT") Then
                    blocks(If(sParts(0) = "MODEL", 0, 1)).Add(New AcadEntity(sParts(1), sParts(2)))
                ElseIf sParts.Length >= 2 AndAlso sParts(0) = "BLOCK" Then
                    Dim sName As String = sLine.Substring(6)
                    Dim sText As String = Nothing
                    Dim iText As Integer = sName.IndexOf(" TEXT ")
                    If iText >= 0 Then
                        sText = sName.Substring(iText + 6)
                        sName = sName.Substring(0, iText)
                    End If
                    Dim oBlock As AcadBlock = blocks.Find(Function(b) b.Name = sName)
                    If oBlock Is Nothing Then
                        oBlock = New AcadBlock(sName, False)
                        blocks.Add(oBlock)
                    End If
                    If sText IsNot Nothing Then oBlock.Add(New AcadEntity("TEXT", sText))
                Else
                    Throw New COMException("Not a drawing file: " & sPath)
                End If
            Next
            Me.Blocks = blocks
            ModelSpace = blocks(0)
            PaperSpace = blocks(1)
        End Sub
    End Class

    Public Class AcadBlock
        Inherits List(Of AcadEntity)
        Public ReadOnly Name As String
        Public ReadOnly IsLayout As Boolean

        Public Sub New(ByVal sName As String, ByVal bIsLayout As Boolean)
            Name = sName
            IsLayout = bIsLayout
        End Sub
    End Class

    Public Class AcadEntity
        Public ReadOnly ObjectName As String
        Public ReadOnly TextString As String
        Public ReadOnly EffectiveName As String

        Public Sub New(ByVal sKind As String, ByVal sValue As String)
            If sKind = "TEXT" Then
                ObjectName = "AcDbText"
                TextString = sValue
            Else
                ObjectName = "AcDbBlockReference"
                EffectiveName = sValue
            End If
        End Sub
    End Class

End Namespace

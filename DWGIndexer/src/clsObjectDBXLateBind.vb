Option Strict Off
Option Explicit On

'***************************************************************************************************
'Name:          clsObjectDBXLateBind
'Synopsis:      AutoCAD and its ObjectDBX document through late binding (CreateObject), so that no
'               AutoCAD type library of one version is needed. Reads the block definitions, block
'               references and text items of a drawing into the indexing DataSets.
'***************************************************************************************************
Public Class clsObjectDBXLateBind

#Region "Variables"
    Private m_oAcadApp As Object        'AutoCAD.Application
    Private m_oDBXDoc As Object         'ObjectDBX.AxDbDocument
#End Region

    Public Sub New(ByVal sText As String)
    End Sub

    ''' <summary>
    ''' How many processes of that name run.
    ''' </summary>
    Public Function IsProcessRunning(ByVal sName As String) As Integer
        Return Process.GetProcessesByName(sName).Length
    End Function

    ''' <summary>
    ''' Creates AutoCAD of the highest version that answers, trying versions downward. Returns that
    ''' version, or 0 when none answers.
    ''' </summary>
    Public Function CreateAutoCADMaxVer(ByVal bVisible As Boolean) As Double
        Dim iVer As Integer
        For iVer = 25 To 15 Step -1
            Try
                m_oAcadApp = CreateObject("AutoCAD.Application." & iVer.ToString)
                m_oAcadApp.Visible = bVisible
                Return iVer
            Catch ex As Exception
                'This version is not installed; try the one below.
            End Try
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Gets the ObjectDBX document of that version from AutoCAD.
    ''' </summary>
    Public Function GetObjectDBX(ByVal dVer As Double) As Boolean
        Try
            m_oDBXDoc = m_oAcadApp.GetInterfaceObject("ObjectDBX.AxDbDocument." & dVer.ToString)
            Return m_oDBXDoc IsNot Nothing
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Opens the drawing in the ObjectDBX document; False when it can't be opened.
    ''' </summary>
    Public Function OpenDoc(ByVal sPath As String) As Boolean
        Try
            m_oDBXDoc.Open(sPath)
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds a row (FileID, Name) for each block definition that is not a layout.
    ''' </summary>
    Public Function GetBlockDefinitions(ByVal ds As DataSet, ByVal iFileID As Integer) As DataSet
        For Each oBlock As Object In m_oDBXDoc.Blocks
            If Not oBlock.IsLayout Then
                Dim row As DataRow = ds.Tables(0).Rows.Add()
                row("FileID") = iFileID
                row("Name") = oBlock.Name
            End If
        Next
        Return ds
    End Function

    ''' <summary>
    ''' Adds a row (FileID, EffectiveName) for each block reference or xref in model and paper space.
    ''' </summary>
    Public Function GetBlockReferencesAndXrefsDBX(ByVal ds As DataSet, ByVal iFileID As Integer) As DataSet
        For Each oSpace As Object In New Object() {m_oDBXDoc.ModelSpace, m_oDBXDoc.PaperSpace}
            For Each oEntity As Object In oSpace
                If oEntity.ObjectName = "AcDbBlockReference" Then
                    Dim row As DataRow = ds.Tables(0).Rows.Add()
                    row("FileID") = iFileID
                    row("EffectiveName") = oEntity.EffectiveName
                End If
            Next
        Next
        Return ds
    End Function

    ''' <summary>
    ''' Adds a row for each text and multiline text: in model space (TextInModelSpace), in paper space
    ''' (TextInPaperSpace) and inside the block definitions (TextInBlocks).
    ''' </summary>
    Public Function GetTextItems(ByVal ds As DataSet, ByVal iFileID As Integer) As DataSet
        AddTextItems(ds, iFileID, m_oDBXDoc.ModelSpace, "TextInModelSpace")
        AddTextItems(ds, iFileID, m_oDBXDoc.PaperSpace, "TextInPaperSpace")
        For Each oBlock As Object In m_oDBXDoc.Blocks
            If Not oBlock.IsLayout Then AddTextItems(ds, iFileID, oBlock, "TextInBlocks")
        Next
        Return ds
    End Function

    Private Sub AddTextItems(ByVal ds As DataSet, ByVal iFileID As Integer, ByVal oEntities As Object, ByVal sColumn As String)
        For Each oEntity As Object In oEntities
            If oEntity.ObjectName = "AcDbText" Or oEntity.ObjectName = "AcDbMText" Then
                Dim row As DataRow = ds.Tables(0).Rows.Add()
                row("FileID") = iFileID
                row(sColumn) = oEntity.TextString
            End If
        Next
    End Sub

    ''' <summary>
    ''' Closes AutoCAD's active document, if AutoCAD runs.
    ''' </summary>
    Public Sub CloseActiveDocument(ByVal bSave As Boolean, ByVal sName As String)
        Try
            If m_oAcadApp IsNot Nothing Then m_oAcadApp.ActiveDocument.Close(bSave, sName)
        Catch ex As Exception
            'No document is open.
        End Try
    End Sub

    Public Sub CloseAutoCAD()
        Try
            If m_oAcadApp IsNot Nothing Then m_oAcadApp.Quit()
        Catch ex As Exception
            'AutoCAD has already gone.
        End Try
        m_oDBXDoc = Nothing
        m_oAcadApp = Nothing
    End Sub

End Class

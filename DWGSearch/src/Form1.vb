' Searches a password-protected Access (Jet) database of indexed drawing files by model-space,
' paper-space and block text, block definitions, block references, folder and file name, and lists
' the matching files in dgvMain. Load reads the database path saved from the last run, or asks for
' it through btnSettings_Click, builds a clsAccess_Local connection and runs an initial search.
' After that, each edit of one of the seven filter text boxes reruns GetEntities with all seven
' texts. Clicking a link cell opens the folder or file, or offers to delete that row's database
' entries when it is gone from disk. RegisterButton.Visible serves as the unlicensed flag that
' both search handlers check before querying.
Option Strict On
Option Explicit On
Public Class Form1
    ''' <summary>
    ''' Loaded in the constructor and saved again in Form1_FormClosing, so the window's settings
    ''' persist between runs.
    ''' </summary>
    Dim m_cMainFormSettings As Base.clsMainFormSettings
    ''' <summary>
    ''' Recreated whenever the database path changes, both in Form1_Load and in btnSettings_Click.
    ''' It is Nothing until Form1_Load runs, which is why GetEntities must not query before the form
    ''' has a handle.
    ''' </summary>
    Private objFiles As clsAccess_Local
    ''' <summary>
    ''' Full path of the .mdb file. It is read from and written back to the user's saved application
    ''' settings under "LastSettings", and every query is skipped while no file exists at this path.
    ''' </summary>
    Public sDBPathAndFileName As String
    Private PerformanceTime As New Stopwatch
    Private dsFiles As DataSet
    Private dsBlockDef As DataSet
    Private dsBlockRef As DataSet
    ''' <summary>
    ''' Inserted between single quotes as the Jet OLEDB:Database Password in both places that build
    ''' the connection string.
    ''' </summary>
    Private sDBPassword As String = "<db-password>"

    ''' <summary>
    ''' Form settings are loaded only after InitializeComponent, because they are applied to
    ''' controls that the designer code creates.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Base.clsLogToFile.WriteToErrorLog(Base.clsLogToFile.Title.Start, "", "")

        'Setup form settings control and load settings (if saved before) 
        m_cMainFormSettings = New Base.clsMainFormSettings
        m_cMainFormSettings.LoadFormSettings(Me)

    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        ' The title is the assembly name plus only the major and minor version numbers, for
        ' example "DWGSearch ~ Ver.2.1".
        Me.Text = My.Application.Info.AssemblyName & " ~ Ver." & My.Application.Info.Version.Major.ToString & "." & My.Application.Info.Version.Minor.ToString & " ~ BriteVio"
        Me.Visible = True

        ' The splash screen runs as a modal dialog on its own thread, so the rest of Load carries
        ' on while it is shown.
        Dim t1 As System.Threading.Thread
        t1 = New System.Threading.Thread(AddressOf Me.ShowSplash)
        t1.Start()

        ' GetSetting returns the empty default when nothing was saved before, which sends the user
        ' straight to the file dialog.
        sDBPathAndFileName = GetSetting(My.Application.Info.AssemblyName, "LastSettings", "sDBPathAndFileName", "")
        If sDBPathAndFileName.Length < 1 Then
            'No previous settings. Prompt user for db file location.
            Me.btnSettings_Click(Nothing, Nothing)
        Else
            ' Dir returns an empty string when no file matches the saved path, for example after
            ' the database was moved.
            If Not Dir(sDBPathAndFileName).Length > 0 Then
                MsgBox("Database file not found. Please select database file again.")
                ' If the dialog is cancelled the path stays unusable; the File.Exists guards in
                ' the search handlers then skip every query until a file is chosen.
                Me.btnSettings_Click(Nothing, Nothing)
            End If
        End If

        ToolTip1.SetToolTip(Me.GroupBox1, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(Me.txtTextModelSpace, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(Me.txtTextPaperSpace, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(Me.txtTextInBlocks, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(Me.txtBlockDefinitions, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(Me.txtBlockReferences, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(Me.txtFilePath, "You can use the % wildcard character.")
        ToolTip1.SetToolTip(Me.txtFileName, "You can use the % wildcard character.")

        ToolTip1.SetToolTip(Me.PictureBox1, "Click to go to home page: www.BriteVio.com")
        ToolTip1.SetToolTip(Me.btnHelp, "Clicking the Help button will take you to our home page: www.BriteVio.com, where you can find help on this product.")
        ToolTip1.SetToolTip(Me.btnSettings, "Change database or its location.")

        lblDatabase.Text = "Database: " & sDBPathAndFileName

        objFiles = New clsAccess_Local()
        ' Mode=Share Deny None opens the database without locking other processes out of the same
        ' file.
        objFiles.SetConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
                    sDBPathAndFileName & ";Mode=Share Deny None; Jet OLEDB:Database Password='" & _
                    sDBPassword & "'"


        ' Setting DataPropertyName ties this column to the "File Path" field of the table bound
        ' later. The column's Name is what dgvMain.Columns("File Path") looks up in the search and
        ' click handlers.
        Dim colFilePath As New DataGridViewLinkColumn()
        colFilePath.DataPropertyName() = "File Path"
        colFilePath.Name = "File Path"
        colFilePath.HeaderText = "File Path"
        colFilePath.SortMode = DataGridViewColumnSortMode.Automatic
        colFilePath.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvMain.Columns.Add(colFilePath)

        Dim CellStyle As New DataGridViewCellStyle()
        CellStyle.SelectionBackColor = Color.SkyBlue
        ' The grid's own font and text colour, which .NET fills into a style that lacks them and Mono does not.
        CellStyle.Font = dgvMain.Font
        CellStyle.ForeColor = dgvMain.ForeColor
        dgvMain.DefaultCellStyle = CellStyle

        ' Same link-column setup for the "File Name" field; dgvMain_CellContentClick joins this
        ' value to the path to open the file.
        Dim colFileName As New DataGridViewLinkColumn()
        colFileName.DataPropertyName() = "File Name"
        colFileName.Name = "File Name"
        colFileName.HeaderText = "File Name"
        colFileName.SortMode = DataGridViewColumnSortMode.Automatic
        colFileName.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        dgvMain.Columns.Add(colFileName)
        dgvMain.DefaultCellStyle = CellStyle

       
        ' An unlicensed copy shows RegisterButton and opens RegistrationForm at start. That
        ' visible button is what GetEntities and btnShowAllFiles later test before each search.
        If TrialGuard.IsLicensed() = False Then
            RegisterButton.Visible = True
            Dim data1 As Long = TrialGuard.preatirziu()
            Dim trt As New RegistrationForm
            trt.ShowDialog()
        Else
            RegisterButton.Visible = False
        End If

        Me.ResetInterface()
        ' Passing Nothing for sender and e runs a search with whatever the filter boxes hold at
        ' startup, so the grid is filled right away.
        Me.GetEntities(Nothing, Nothing)

    End Sub

    Private Sub RegisterButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RegisterButton.Click
        Dim trt As New RegistrationForm
        trt.ShowDialog()
    End Sub

    Private Sub ShowSplash()
        Dim f As New Base.frmSplashScreen
        f.ShowDialog()
    End Sub

    ''' <summary>
    ''' Cancelling the dialog leaves both the path and the existing objFiles connection unchanged;
    ''' only a chosen file replaces them.
    ''' </summary>
    Private Sub btnSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSettings.Click

        OpenFileDialog1.Title = "Select location of database file (DWG_Search.mdb)"
        OpenFileDialog1.Filter = "DWG_Search.mdb|DWG_Search.mdb"
        OpenFileDialog1.FileName = "DWG_Search.mdb"
        OpenFileDialog1.InitialDirectory = sDBPathAndFileName

        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            sDBPathAndFileName = OpenFileDialog1.FileName

            objFiles = New clsAccess_Local()
            objFiles.SetConnectionString = "PROVIDER=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
                        sDBPathAndFileName & ";Mode=Share Deny None; Jet OLEDB:Database Password='" & _
                        sDBPassword & "'"


        End If

        lblDatabase.Text = "Database: " & sDBPathAndFileName


    End Sub

    ''' <summary>
    ''' When the caption reads "Cancel", the first click only restores "Exit" and returns. Otherwise
    ''' Close comes before End so that Form1_FormClosing still saves the path and form settings
    ''' before the process stops.
    ''' </summary>
    Private Sub btnExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnExit.Click
        If btnExit.Text = "Cancel" Then
            btnExit.Text = "Exit"
            Return
        End If
        Me.Close()
        End
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        System.Diagnostics.Process.Start("http://www.britevio.com")
    End Sub

    Private Sub btnHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        System.Diagnostics.Process.Start("http://www.britevio.com")
    End Sub

    ''' <summary>
    ''' Reports the first apostrophe or opening bracket found and returns. The text itself is left
    ''' unchanged, and GetEntities, which handles the same event, still runs its search with it. The
    ''' six handlers below repeat this check for their own boxes.
    ''' </summary>
    Private Sub txtTextModelSpace_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTextModelSpace.TextChanged
        If Len(txtTextModelSpace.Text) = 0 Then Exit Sub
        For Each ch As Char In txtTextModelSpace.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub txtTextPaperSpace_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTextPaperSpace.TextChanged
        If Len(txtTextPaperSpace.Text) = 0 Then Exit Sub
        For Each ch As Char In txtTextPaperSpace.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub txtTextInBlocks_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtTextInBlocks.TextChanged
        If Len(txtTextInBlocks.Text) = 0 Then Exit Sub
        For Each ch As Char In txtTextInBlocks.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub txtBlockDefinitions_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBlockDefinitions.TextChanged
        If Len(txtBlockDefinitions.Text) = 0 Then Exit Sub
        For Each ch As Char In txtBlockDefinitions.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub txtBlockReferences_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtBlockReferences.TextChanged
        If Len(txtBlockReferences.Text) = 0 Then Exit Sub
        For Each ch As Char In txtBlockReferences.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub txtFilePath_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFilePath.TextChanged
        If Len(txtFilePath.Text) = 0 Then Exit Sub
        For Each ch As Char In txtFilePath.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit Sub
            End If
        Next
    End Sub

    Private Sub txtFileName_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtFileName.TextChanged
        If Len(txtFileName.Text) = 0 Then Exit Sub
        For Each ch As Char In txtFileName.Text
            If ch = "'" Or ch = "[" Then
                MsgBox("Invalid character: " & ch)
                Exit Sub
            End If
        Next
    End Sub

    ''' <summary>
    ''' One handler serves all seven filter boxes, so every keystroke runs a full query with the
    ''' current texts of all of them; empty boxes are passed on as empty strings.
    ''' </summary>
    Private Sub GetEntities(ByVal sender As Object, ByVal e As EventArgs) Handles txtTextModelSpace.TextChanged, txtTextPaperSpace.TextChanged, txtTextInBlocks.TextChanged, txtBlockDefinitions.TextChanged, txtBlockReferences.TextChanged, txtFilePath.TextChanged, txtFileName.TextChanged
        ' TextChanged can be raised while the designer code sets up the text boxes, before the
        ' form has a handle and before Load has created objFiles; such calls are ignored.
        If Not Me.IsHandleCreated Then Exit Sub
        If RegisterButton.Visible = True Then
            ' While the copy is unlicensed, each search first calls TrialGuard.InregClickuri, and
            ' when TrialGuard.lZileramase is below 1 the registration form is shown instead of
            ' searching.
            TrialGuard.InregClickuri()
            If TrialGuard.lZileramase < 1 Then
                Dim trt As New RegistrationForm
                trt.ShowDialog()
                Exit Sub
            End If
        End If
        ' No query while no database file is chosen (the dialog was cancelled); Settings chooses one.
        If Not System.IO.File.Exists(sDBPathAndFileName) Then Exit Sub

        ToolStripStatusLabel1.Text = "Please wait. Searching..."
        ToolStripStatusLabel1.BackColor = Color.Red
        Me.Cursor = Cursors.WaitCursor
        ' The query runs on the UI thread, so DoEvents lets the red status text and wait cursor
        ' paint before the form blocks.
        System.Windows.Forms.Application.DoEvents()

        objFiles.TableName = "tbFiles"
        Me.dsFiles = objFiles.GetEntities(Me.txtTextModelSpace.Text, Me.txtTextPaperSpace.Text, Me.txtTextInBlocks.Text, Me.txtBlockDefinitions.Text, Me.txtBlockReferences.Text, Me.txtFilePath.Text, Me.txtFileName.Text)
        'Bind data to DGV
        dgvMain.DataBindings.Clear()
        ' A new BindingSource over the returned DataSet's "tbFiles" table replaces the previous
        ' grid source on every search.
        Dim bindingSrc As New BindingSource(dsFiles, objFiles.TableName)
        dgvMain.DataSource = bindingSrc
        'Make ID and InternalVal columns hidden
        Dim counter As Integer
        ' Walks from the last column to the first, using counter - 1 as the index. Columns whose
        ' names end in "ID" or "Val", such as "FileID", are only hidden, so
        ' dgvMain_CellContentClick can still read FileID from a row.
        For counter = dgvMain.Columns.Count To 1 Step -1
            If dgvMain.Columns(counter - 1).Name.EndsWith("ID") Or _
            dgvMain.Columns(counter - 1).Name.EndsWith("Val") Then
                dgvMain.Columns(dgvMain.Columns(counter - 1).Name).Visible = False
            End If
        Next
        ' Relies on the "File Path" link column added in Form1_Load; the Width applies only if its
        ' Fill sizing leaves room for it.
        dgvMain.Columns("File Path").Width = 120
        Dim dgvStyleAlternatingCells As New DataGridViewCellStyle
        dgvStyleAlternatingCells.BackColor = Color.WhiteSmoke
        dgvMain.AlternatingRowsDefaultCellStyle = dgvStyleAlternatingCells

        lblTotalRows.Text = "Total: " & dgvMain.Rows.Count.ToString

        ' Restores the "Ready !" status and normal cursor that were set to busy at the start of
        ' the search.
        Me.ResetInterface()
    End Sub

    ''' <summary>
    ''' Lists every record instead of filtering by the text boxes, with the same trial check and
    ''' database-file guard as GetEntities.
    ''' </summary>
    Private Sub btnShowAllFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnListAllFiles.Click
        If RegisterButton.Visible = True Then
            TrialGuard.InregClickuri()
            If TrialGuard.lZileramase < 1 Then
                Dim trt As New RegistrationForm
                trt.ShowDialog()
                Exit Sub
            End If
        End If
        If Not System.IO.File.Exists(sDBPathAndFileName) Then Exit Sub

        ToolStripStatusLabel1.Text = "Please wait. Searching..."
        ToolStripStatusLabel1.BackColor = Color.Red
        Me.Cursor = Cursors.WaitCursor
        System.Windows.Forms.Application.DoEvents()

        ' Clearing a non-empty filter box raises TextChanged and so runs GetEntities once for it.
        ' The GetAllRec result bound next replaces whatever those searches showed.
        Me.ClearFields()
        objFiles.TableName = "tbFiles"
        Me.dsFiles = objFiles.GetAllRec()
        'bind data to DGV
        dgvMain.DataBindings.Clear()
        Dim bindingSrc As New BindingSource(dsFiles, objFiles.TableName)
        dgvMain.DataSource = bindingSrc
        'make ID and InternalVal columns hidden
        Dim counter As Integer
        For counter = dgvMain.Columns.Count To 1 Step -1
            If dgvMain.Columns(counter - 1).Name.EndsWith("ID") Or _
            dgvMain.Columns(counter - 1).Name.EndsWith("Val") Then
                dgvMain.Columns(dgvMain.Columns(counter - 1).Name).Visible = False
            End If
        Next
        dgvMain.Columns("File Path").Width = 120

        Dim dgvStyleAlternatingCells As New DataGridViewCellStyle
        dgvStyleAlternatingCells.BackColor = Color.WhiteSmoke
        dgvMain.AlternatingRowsDefaultCellStyle = dgvStyleAlternatingCells

        lblTotalRows.Text = "Total: " & dgvMain.Rows.Count.ToString
        Me.ResetInterface()
    End Sub

    ''' <summary>
    ''' RowIndex is -1 for a header click, which has no link to open.
    ''' </summary>
    Private Sub dgvMain_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvMain.CellContentClick
        If e.RowIndex < 0 Then Exit Sub
        If btnExit.Text = "Cancel" Then
            MsgBox("The application cannot open files while searching!" & vbCr & "You can press Cancel button or wait for the search to end, then click on links again to open files or folders.")
            Exit Sub
        End If
        Try
            Dim strFileName As String
            If e.ColumnIndex = dgvMain.Columns("File Path").Index Then
                ' Retrieve the Link column Link Text.
                strFileName = dgvMain.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString()
                ' A folder that is missing on disk leads to a prompt to remove that row's entries
                ' by FileID. After removal, GetEntities refreshes the grid with the current
                ' filters, even if the list came from List All Files.
                If Not System.IO.Directory.Exists(strFileName) Then
                    If MsgBox("Folder:" & vbCrLf & strFileName & vbCrLf & "is not found. " & vbCrLf & "Do you wish to remove related data from the database?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        objFiles.DeleteOrphanFileEntries(dgvMain.Rows(e.RowIndex).Cells("FileID").Value.ToString)
                        GetEntities(Nothing, Nothing)
                    Else
                        Exit Sub
                    End If
                Else
                    System.Diagnostics.Process.Start(strFileName)
                End If
            ElseIf e.ColumnIndex = dgvMain.Columns("File Name").Index Then
                ' The folder and file name are joined with no separator added, so the stored path
                ' must end in one, for example "C:\Drawings\" & "plan.dwg" gives
                ' "C:\Drawings\plan.dwg".
                strFileName = dgvMain.Rows(e.RowIndex).Cells("File Path").Value.ToString() & dgvMain.Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString()
                If Not System.IO.File.Exists(strFileName) Then
                    If MsgBox("File:" & vbCrLf & strFileName & vbCrLf & "is not found. " & vbCrLf & "Do you wish to remove related data from the database?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        objFiles.DeleteOrphanFileEntries(dgvMain.Rows(e.RowIndex).Cells("FileID").Value.ToString)
                        GetEntities(Nothing, Nothing)
                    Else
                        Exit Sub
                    End If
                Else
                    Process.Start(strFileName)
                End If
            End If
        Catch ex As Exception
            ' Any failure while opening or deleting, such as an empty cell value, is shown in full
            ' in a message box and the grid is left as it was.
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Shared end step of both search handlers and of Load, undoing the busy status and cursor.
    ''' </summary>
    Private Sub ResetInterface()
        ToolStripStatusLabel1.Text = "Ready !"
        ToolStripStatusLabel1.BackColor = Color.FromKnownColor(KnownColor.Control)
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub Form1_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The path is saved even when empty or invalid, so the next start finds it missing and
        ' prompts again.
        SaveSetting(My.Application.Info.AssemblyName, "LastSettings", "sDBPathAndFileName", sDBPathAndFileName)
        'Save Form Settings Control
        m_cMainFormSettings.SaveFormSettings(Me)
    End Sub

    ''' <summary>
    ''' Only text boxes placed directly in GroupBox1 are cleared; each one cleared raises its
    ''' TextChanged handlers.
    ''' </summary>
    Private Sub ClearFields()
        For Each ctrol As Control In GroupBox1.Controls
            If TypeOf ctrol Is TextBox Then
                ctrol.Text = ""
            End If
        Next

    End Sub

   
End Class

''' <summary>
''' Base's example: a UserDGV1 grid with one text column. Files dropped on it are listed, rows can be
''' dragged to another place, and Clear List empties it.
''' </summary>
Public Class ExampleForm
    Inherits Form

    Private ReadOnly m_grid As New Base.UserDGV1()

    Public Sub New()
        Me.Text = "UserDGV1 example: drop files here"
        Me.ClientSize = New Size(600, 400)
        m_grid.Dock = DockStyle.Fill
        m_grid.DataGridView1.AllowDrop = True
        m_grid.DataGridView1.AllowUserToAddRows = False
        m_grid.DataGridView1.Columns.Add("File", "File")
        m_grid.DataGridView1.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        Me.Controls.Add(m_grid)
    End Sub

    <STAThread()>
    Public Shared Sub Main()
        Application.EnableVisualStyles()
        Application.Run(New ExampleForm())
    End Sub

End Class

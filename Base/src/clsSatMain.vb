''' <summary>
''' Reads the connection settings and the user's numbers from the command line and opens a MySQL
''' ODBC connection with them. It then fetches the PT_DATABASE constant into sPtmOdbc and passes
''' iDispNo and iSatPersNo to AddUserTo_PROG_USERS.
''' </summary>
Public Class clsSatMain
    Public Shared g_iLangue As Int32
    Public Shared Function SatInit(ByRef sSatOdbc As String, ByRef iSatPersNo As Integer, ByRef iLangue As Integer, ByRef iDispNo As Integer, ByRef sSatDbUserName As String, ByRef sSatDbPassword As String, ByRef sPtmOdbc As String) As Boolean
        Dim sCommandLine() As String = System.Environment.GetCommandLineArgs
        ' Element 0 is the executable path, so six arguments are needed. CInt throws if any of
        ' arguments 2 to 4 is not numeric.
        If sCommandLine.Length > 6 Then
            sSatOdbc = sCommandLine(1)
            iSatPersNo = CInt(sCommandLine(2))
            iLangue = CInt(sCommandLine(3))
            iDispNo = CInt(sCommandLine(4))
            sSatDbUserName = sCommandLine(5)
            sSatDbPassword = sCommandLine(6)

            clsSatMain.g_iLangue = iLangue

            Dim oMySql As clsMySQL = New clsMySQL("Driver={MySQL ODBC 5.1 Driver};Server=dbserver.example;Database=" & sSatOdbc & ";User=" & sSatDbUserName & ";Password=" & sSatDbPassword & ";Option=3;")

            sPtmOdbc = oMySql.Get_Constant_Value("PT_DATABASE")
            oMySql.AddUserTo_PROG_USERS(iDispNo, iSatPersNo)
            Return True
        Else
            ' With too few arguments, the values the caller passed in are used as they are, and
            ' the same lookup still runs before False is returned.
            Dim oMySql As clsMySQL = New clsMySQL("Driver={MySQL ODBC 5.1 Driver};Server=dbserver.example;Database=" & sSatOdbc & ";User=" & sSatDbUserName & ";Password=" & sSatDbPassword & ";Option=3;")
            sPtmOdbc = oMySql.Get_Constant_Value("PT_DATABASE")
            oMySql.AddUserTo_PROG_USERS(iDispNo, iSatPersNo)
            Return False
        End If
    End Function
End Class

Option Strict Off
Option Explicit On 

Public Class clsMySQL
    Inherits Business.BusinessObject

#Region "Variables"
    Private m_sConnectionString As String         'Connection String from database.  This String is used by all objects and classes requireing access to database
    Private m_dtCanadianHolidays As DataTable     'Global Holidays used for add days function
#End Region


#Region "Declarations"

#Region "delegate"

    Public Event MySQL_ClassMessage(ByVal sText As String)

#End Region

#Region "Enums"

    Public Enum Security_enum
        SYSADMIN = 0
        DIRECT = 1
        COMPTA = 2
        RESHUM = 3
        VENTES = 4
        REPORTS = 5
        CHEFDEP = 6
        PROJDIR = 7
        PROJMGR = 8
        APPROV = 9
        HRS_ENTRY = 10
        PART_COST = 11
        PART_NEW = 12
        HRS_ATELIER = 13
        SPARE_PART = 14
        TOUS = 15
        COST_ROLLUP = 16
        WO_DATES = 17
        CFG_ACTIV = 18
        MAGASIN = 19
        BLOCK_MENU = 20
        KPIRPT = 21
        READ_ONLY = 22
        VIEW_BUDGET = 23
    End Enum

#End Region

#End Region

    Public Sub New(ByVal sConnectionString As String)
        MyBase.New("DataAccessOdbc")
        m_sConnectionString = sConnectionString
        SetConnectionString = sConnectionString
    End Sub


    Public Sub AddUserTo_PROG_USERS(ByRef iDispNo As Integer, ByRef iSatPersNo As Integer)
        'Adds the user (iSatPersNo) to the PROG_USERS table.

        Dim DT_Table As DataTable         'table of PROG_USERS rows
        Dim sSQL As String

        Try

            'Is the user already in PROG_USERS?
            'Est-ce que l'utilisateur est deja dans PROG_USERS?

            sSQL = "SELECT PROG_USERS.open_date" & _
            " FROM PROG_USERS" & _
            " WHERE PROG_USERS.pers_no = " & iSatPersNo.ToString() & _
            "  AND PROG_USERS.disp_no = " & iDispNo.ToString()

            TableName = "PROG_USERS"
            'Run the SQL command.
            DT_Table = GetDataSet(sSQL).Tables(0)

            'Insert or update a row in PROG_USERS.
            If DT_Table.Rows.Count = 0 Then

                'Add a row to PROG_USERS.
                sSQL = "INSERT INTO PROG_USERS ( " & _
                                        " pers_no, " & _
                                        " disp_no, " & _
                                        " open_date, " & _
                                        " close_date " & _
                                        ") VALUES ( " & _
                                        " " & iSatPersNo.ToString() & ", " & _
                                        " " & iDispNo.ToString() & ", " & _
                                        " SYSDATE(), " & _
                                        " NULL " & _
                                        ")"
                '"SYSDATE()" for mysql

                'Run the SQL command.
                If ExecuteNonQuery(sSQL) <> 1 Then
                    Throw New SystemException("ExecuteNonQuery(sSQL) <> 1 in Insert to prog_users table." & sSQL)
                End If

            Else    'update

                'Update the PROG_USERS row.
                sSQL = "UPDATE PROG_USERS SET open_date = SYSDATE(),  " & _
                    " close_date = NULL " & _
                    "WHERE PROG_USERS.pers_no = " & iSatPersNo.ToString() & _
                    "   AND PROG_USERS.disp_no = " & iDispNo.ToString()
                '"SYSDATE()" for mysql

                'Run the SQL command.
                If ExecuteNonQuery(sSQL) <> 1 Then
                    Throw New SystemException("ExecuteNonQuery(sSQL) <> 1 in UPDATE of prog_users table." & sSQL)
                End If

            End If  'PROG_USERS Insert/Update

        Catch ex As Exception
            clsError.FormatErrorText(ex, "")
        End Try

    End Sub

    Public Sub RemoveUserFrom_PROG_USERS(ByRef iDispNo As Integer, ByRef iSatPersNo As Integer)
        'Update a row in the PROG_USERS table to indicate that the user is no longer connected.

        Dim sSQL As String

        TableName = "PROG_USERS"

        Try

            'Mark the user as disconnected.
            sSQL = "UPDATE PROG_USERS SET close_date = SYSDATE() " & _
            "WHERE pers_no = " & iSatPersNo.ToString() & _
            "   AND disp_no = " & iDispNo.ToString()
            '"SYSDATE()" for mysql

            'Run the SQL command.
            If ExecuteNonQuery(sSQL) <> 1 Then
                Throw New SystemException("ExecuteNonQuery(sSQL) <> 1 in UPDATE of prog_users table." & sSQL)
            End If

        Catch ex As Exception
            clsError.FormatErrorText(ex, "")
        End Try

    End Sub

    'return constant value based on key code
    'Retourne une valeur constant basee sur le KEY_CD
    Public Function Get_Constant_Value(ByVal sKeyCode As String) As String

        Dim sSQL As String
        Dim DT_Table As DataTable

        'Get the constant value from the CONSTANT table.
        sSQL = "SELECT CONSTANT.valeur" & _
            " FROM CONSTANT" & _
            " WHERE TRIM(UPPER(CONSTANT.key_cd)) = '" & sKeyCode.Trim.ToUpper.Replace("\", "\\").Replace("'", "''") & "'"

        TableName = "CONSTANT"

        Try
            DT_Table = GetDataSet(sSQL).Tables(0)
            If DT_Table.Rows.Count = 0 Then
                MsgBox("constante " & sKeyCode & " introuvable")
                Return ""
            End If

            'Get the constant from the table.
            Return DT_Table.Rows(0)(0).ToString().Trim

        Catch ex As Exception
            clsError.FormatErrorText(ex, "")

            Return ""
        End Try

    End Function   'Get_Constant_Value()

    'set constant value based on key code
    'enter constant value in constant table based on KEY_CD
    'Enregistre une valeur constant basee sur le KEY_CD dans constant table
    Public Function Set_Constant_Value(ByVal sKeyCode As String, ByVal sKeyValue As String) As Integer

        sKeyValue = sKeyValue.Replace("\", "\\").Replace("'", "''")

        Dim sSQL As String
        'Update the constant value in the CONSTANT table.
        sSQL = " UPDATE CONSTANT " & _
            " SET CONSTANT.valeur = '" & sKeyValue & "'" & _
            " WHERE TRIM(UPPER(CONSTANT.key_cd)) = '" & sKeyCode.Trim.ToUpper.Replace("\", "\\").Replace("'", "''") & "'"

        TableName = "CONSTANT"

        Return ExecuteNonQuery(sSQL)

    End Function

    Public Sub Update_batch_proc(ByVal sSQL As String, ByRef exReturned As Exception)
        'run update batch_proc
        TableName = "PROJ"
        ExecuteNonQuery(sSQL)

    End Sub
    ''' <summary>
    ''' Get_Canadian_Holidays
    ''' </summary>
    ''' <returns>Canadian holidays</returns>
    Private Function Get_Canadian_Holidays() As DataTable
        Dim sSQL As String
        'Get_Canadian_Holidays

        sSQL = " SELECT " & _
        " FERIE_DATE " & _
        " FROM " & _
        " FERIE, " & _
        " FERIE_DESC " & _
        " WHERE " & _
        " FERIE.FERIE_NO = FERIE_DESC.FERIE_NO " & _
        " AND FERIE_DESC.CDN_FERIE = 1 "

        TableName = "FERIE"

        Try
            Return GetDataSet(sSQL).Tables(0)
        Catch ex As Exception
            clsError.FormatErrorText(ex, "")
            Return Nothing
        End Try
    End Function

    Public Function AddDays_OffsetForHolidays(ByVal dDate As DateTime, ByVal iNumberOfDays As Integer) As DateTime
        '-------------------------------------------------------------------------------
        'Purpose: Add days to a date and loop if that date is a holiday
        '
        '
        'Receives: iNumberOfDays as integer
        '          dDate as date
        '
        'History:
        'Nov 7, 2007
        '------------------------------------------------------------------------------

        'Each holiday or weekend day met moves the target one more day in the same direction;
        'a holiday on a weekend day counts once.
        'A negative iNumberOfDays counts backward.
        Dim dr() As DataRow
        Dim iDayStep As Integer

        iDayStep = IIf(iNumberOfDays > 0, 1, -1)  'modifies the incremented value.  Increment for positive iNumberOfDays and decrement if iNDays < 0

        If m_dtCanadianHolidays Is Nothing Then
            m_dtCanadianHolidays = Get_Canadian_Holidays()
        End If

        While iNumberOfDays <> 0
            dDate = dDate.AddDays(iDayStep)
            iNumberOfDays = iNumberOfDays - iDayStep

            dr = m_dtCanadianHolidays.Select(String.Format("FERIE_DATE='{0}'", dDate.ToShortDateString), "FERIE_DATE")
            If dr.Length = 1 Then
                iNumberOfDays = iNumberOfDays + iDayStep
            ElseIf Weekday(dDate, FirstDayOfWeek.Sunday) = vbSaturday Or Weekday(dDate, FirstDayOfWeek.Sunday) = vbSunday Then
                iNumberOfDays = iNumberOfDays + iDayStep
            End If
        End While

        Return dDate
    End Function


    'get PTM_PERS_NO based on Sat_pers_no
    'retourne le PTM_PERS_NO based on Sat_pers_no
    Public Function Get_Ptm_Pers_No(ByVal iUserPersNo As Integer) As Integer

        Dim sSQL As String
        Dim DT_Table As DataTable         'table of PTM_PERS_NO

        sSQL = " SELECT " & _
            " EMP.ptm_pers_no " & _
            " FROM " & _
            " EMP" & _
            " WHERE " & _
            " EMP.pers_no = " & iUserPersNo.ToString()

        TableName = "EMP"

        Try
            DT_Table = GetDataSet(sSQL).Tables(0)

            If DT_Table.Rows.Count = 0 Then
                'The user is not authorized to open Saturne client.
                MsgBox(IIf(clsSatMain.g_iLangue = 1, "Vous n'avez pas accès à PointMan." & Environment.NewLine & "Veuillez en aviser le département IS.", "You do not have access to PointMan." & Environment.NewLine & "Please advise the IS department."), vbCritical, "Saturne")
                Return -1
            End If

            Return CType(DT_Table.Rows(0).Item(0), Integer)

        Catch ex As Exception
            clsError.FormatErrorText(ex, "")

            Return -1
        End Try

    End Function

    'get pers_no based on s_login_id
    'Retourne le pers_no Saturne en fonction du l_login_id passe en parametre
    Public Function Get_Sat_Pers_No(ByVal s_login_id As String) As Integer

        Dim sSQL As String
        Dim DT_Table As DataTable       'table of pers_no

        sSQL = " SELECT " & _
            " EMP.pers_no " & _
            " FROM " & _
            " EMP" & _
            " WHERE " & _
            " out_dt IS NULL " & _
            " AND EMP.login_id = '" & s_login_id.Replace("\", "\\").Replace("'", "''") & "'"

        TableName = "EMP"

        Try
            DT_Table = GetDataSet(sSQL).Tables(0)

            If DT_Table.Rows.Count = 0 Then
                Return -1
            End If

            Return CType(DT_Table.Rows(0).Item(0), Integer)

        Catch ex As Exception
            clsError.FormatErrorText(ex, "")

            Return -1
        End Try

    End Function

    'get name based on pers_no
    'Retourne le nom en fonction du pers_no passe en parametre
    Public Function Get_Sat_Pers_First_Last_Name(ByVal iSatPersNo As Integer) As String

        Dim sSQL As String
        Dim DT_Table As DataTable       'table of names

        'get full name based on pers_no
        sSQL = " SELECT " & _
          " CONCAT(pers.first_name, ' ', pers.last_name) AS Pers_Name " & _
          " FROM " & _
          " pers" & _
            " WHERE " & _
                " pers.pers_no = " & iSatPersNo.ToString()

        TableName = "pers"

        Try
            DT_Table = GetDataSet(sSQL).Tables(0)

            If DT_Table.Rows.Count = 0 Then
                Return ""
            End If

            Return DT_Table.Rows(0).Item(0).ToString()

        Catch ex As Exception
            clsError.FormatErrorText(ex, "")

            Return ""
        End Try

    End Function
    Public Function Get_Printer(ByVal iSatPersNo As Integer) As String
        Dim sSQL As String
        Dim DT_Table As DataTable       'table of printer names

        'get printer name based on pers_no
        sSQL = " SELECT " & _
          " emp.printername " & _
          " FROM " & _
          " emp" & _
            " WHERE " & _
                " emp.pers_no = " & iSatPersNo.ToString()

        TableName = "emp"

        Try
            DT_Table = GetDataSet(sSQL).Tables(0)

            If DT_Table.Rows.Count = 0 Then
                Return ""
            End If

            Return DT_Table.Rows(0).Item(0).ToString()

        Catch ex As Exception
            clsError.FormatErrorText(ex, "")

            Return ""
        End Try
    End Function
    Public Function Set_Printer(ByVal sPrinterName As String, ByVal iSatPersNo As Integer) As Integer
        Dim sSQL As String

        'set printer name for pers_no
        sSQL = " UPDATE  emp " & _
                " SET  emp.printername = '" & Replace(Replace(sPrinterName, "\", "\\"), "'", "''") & "'" & _
                "WHERE  emp.pers_no = " & iSatPersNo.ToString()

        TableName = "emp"

        Return ExecuteNonQuery(sSQL)

    End Function


    Public Function Get_Addr_Dtl(ByVal iAddr_No As Integer) As DataTable
        Dim sSQL As String

        sSQL = " SELECT " & _
                " cust_no, " & _
                " cust_type, " & _
                 " addr_type, " & _
                 " addr_no, " & _
                 " addr_line, " & _
                 " city, " & _
                 " state_cd, " & _
                 " cntry_cd, " & _
                 " zip_cd " & _
                " FROM " & _
                 " Addr_Dtl " & _
               "WHERE  Addr_Dtl.addr_no = '" & iAddr_No.ToString & "'"

        TableName = "Addr_Dtl"

        Try
            Return GetDataSet(sSQL).Tables(0)
        Catch ex As Exception
            clsError.FormatErrorText(ex, "")
            Return Nothing
        End Try
    End Function

    Public Function Get_Pers_Name_If_Active(ByVal sPersCriteria As String) As DataTable

        '11Apr07 Added check to get active employees only
        '--------------------------------------------------------
        '11 avril 2007 Check pour aller chercher employees actif
        '--------------------------------------------------------
        Dim sSQL As String

        sSQL = " SELECT " & _
        " CONCAT(pers.first_name, ' ', pers.last_name) AS Pers_name, " & _
                " pers.pers_no " & _
                " FROM " & _
                " emp, " & _
                " pers " & _
                " WHERE " & _
                " emp.pers_no = pers.pers_no AND OUT_DT IS NULL " & sPersCriteria

        TableName = "pers"

        Try
            Return GetDataSet(sSQL).Tables(0)

        Catch ex As Exception
            clsError.FormatErrorText(ex, "")

            Return Nothing
        End Try

    End Function

    Public Function Is_Security(ByVal iSatPersNo As Integer, ByVal Security As Security_enum) As Boolean
        'True if user has the needed security level
        Dim sLogin_lvl As String

        sLogin_lvl = Get_login_lvl(iSatPersNo)
        'Find out if the user has the right to see it.
        If IsNumeric(sLogin_lvl) AndAlso clsUtil.BitIsSet(CType(sLogin_lvl, Integer), Security) Then
            Return True
        End If

        Return False

    End Function

    Public Function Is_Security(ByVal s_login_lvl As String, ByVal Security As Single) As Boolean
        'True if user has the needed security level
        'Find out if the user has the right to see it.
        If IsNumeric(s_login_lvl) AndAlso clsUtil.BitIsSet(CType(s_login_lvl, Integer), CType(Security, Integer)) Then
            Return True
        End If

        Return False

    End Function

    'Returns the login level of the user in the Emp table
    'Retourne le niveau d'acces du User passe en parametre
    Public Function Get_login_lvl(ByVal iSatPersNo As Integer) As String

        Dim sSQL As String
        Dim DT_Table As DataTable       'table of login levels

        'Get login level from emp table.
        sSQL = " SELECT " & _
          " emp.login_lvl " & _
            " FROM " & _
            " emp" & _
                " WHERE " & _
               " emp.pers_no = " & iSatPersNo.ToString()

        TableName = "emp"

        Try
            DT_Table = GetDataSet(sSQL).Tables(0)

            If DT_Table.Rows.Count = 0 Then
                Return ""
            End If

            Return DT_Table.Rows(0).Item(0).ToString()

        Catch ex As Exception
            clsError.FormatErrorText(ex, "")

            Return ""
        End Try

    End Function

    'Cree un DT de tous les projets, avec segment et indicateur closed,
    'tries par numero de projet.
    Public Function Sat_Projet() As DataTable

        Dim sSQL As String
        sSQL = " SELECT " & _
          " proj.seg_cd, " & _
        " proj.user_proj_no, " & _
        " proj.proj_no, " & _
        " proj.po_dt, " & _
        " IF( ISNULL(proj.close_dt), 0, 1 ) AS closed, " & _
        " proj.proj_cat_no, " & _
        " proj.warranty, " & _
        " IFNULL( cust.user_cust_no, '" & Space(12) & "' ) AS user_cust_no, " & _
        " IFNULL( cust.cust_name, '" & Space(60) & "' ) AS cust_name, " & _
        " cust.cust_no, " & _
        " IFNULL( proj.proj_city, '" & Space(40) & "' ) AS proj_city, " & _
        " IFNULL( proj.proj_desc, '" & Space(60) & "' ) AS proj_desc, " & _
        " CONCAT(TRIM(proj.seg_cd), TRIM(proj.user_proj_no)) AS SEG_PROJ, " & _
        " proj.ship_to_addr, " & _
        " 0 AS IS_SELECT" & _
        " FROM proj LEFT OUTER JOIN cust ON proj.cust_no = cust.cust_no" & _
        " ORDER BY " & _
        " proj.user_proj_no "

        TableName = "proj"


        Return GetDataSet(sSQL).Tables(0)


    End Function


End Class

#Region "clsOracle"
Public Class clsOracle
    Inherits Business.BusinessObject

#Region "Declarations"

#Region "delegate"

    Public Event OracleClassMessage(ByVal sText As String)

#End Region

#Region "Variables"
    Private m_sProjectName As String
#End Region

#Region "Enums"

#End Region

#End Region

#Region "Parts functions"
    Public Function GetAllParts(ByVal sField As String) As DataTable
        Dim sSQL As String  'SQL statement

        ' get data from part table
        sSQL = " SELECT " & sField & _
                " FROM " & _
                " part " & _
                " ORDER BY " & _
                " 1 "

        TableName = "part"

        Return GetDataSet(sSQL).Tables(0)
    End Function
    Public Function GetAllWO(ByVal sField As String) As DataTable
        Dim sSQL As String  'SQL statement

        ' get data from mfg_ord_wo_real table
        sSQL = " SELECT " & sField & _
                " FROM " & _
                " mfg_ord_wo_real " & _
                " ORDER BY " & _
                " 1 "

        TableName = "mfg_ord_wo_real"

        Return GetDataSet(sSQL).Tables(0)
    End Function

    Public Function Get_Std_Cost(ByVal iPart_no As Integer) As Double
        Dim sSQL As String
        Dim DT_Table As DataTable

        sSQL = " SELECT " & _
        " part_no, " & _
        " SUM( NVL( cost_amt, 0 ) + NVL( oh_val, 0 )) AS std_cost " & _
        " FROM " & _
         " part_seg_cost " & _
        " WHERE " & _
         " cost_type_cd(+) = 'STANDARD' " & _
         " AND seg_no = 3  " & _
         " AND part_no = " & iPart_no.ToString() & _
        " GROUP BY " & _
        " part_no "

        TableName = "part_seg_cost"


        Try
            DT_Table = GetDataSet(sSQL).Tables(0)

            'Impossible d'avoir 2 cout standard
            If DT_Table.Rows.Count = 0 Then
                Return 0

            End If

            Return CType(DT_Table.Rows(0)("std_cost"), Double)

        Catch ex As Exception
            clsError.FormatErrorText(ex, "")

            Return 0
        End Try


    End Function

    Public Function Get_English_Desc(ByVal iPart_no As Integer) As String

        Dim sSQL As String
        Dim DT_Table As DataTable


        sSQL = " SELECT " & _
           " part_no, " & _
        " PART_DESC " & _
    " FROM " & _
        " PART_LANG " & _
        " WHERE " & _
            " LANGUAGE_CD = 'ENGLISH' " & _
            " AND part_no = " & iPart_no.ToString()

        TableName = "PART_LANG"


        Try
            DT_Table = GetDataSet(sSQL).Tables(0)

            If DT_Table.Rows.Count = 0 Then
                Return ""
            End If

            Return DT_Table.Rows(0)("PART_DESC").ToString()

        Catch ex As Exception
            clsError.FormatErrorText(ex, "")

            Return ""
        End Try


    End Function

    Public Function GetPartLocationInfo(ByVal s_user_part_no As String) As DataTable

        'Get all locations and QTY for a specified part.

        Dim sSQL As String

        sSQL = " SELECT " & _
               " PART.USER_PART_NO, " & _
               " PART.PART_DESC, " & _
               " STO_RM_BIN_LOC.USER_BIN_LOC, " & _
               " NVL( PART_BIN_LOC.QTY, 0 ) AS BIN_LOC_QTY, " & _
               " NVL( PART_BIN_LOC.BIN_LOC_NO, 0 ) AS BIN_LOC_NO, " & _
                " PART_BIN_LOC.STO_RM_ID " & _
                " FROM " & _
                " PART, " & _
                " STO_RM_BIN_LOC, " & _
                " PART_BIN_LOC " & _
                " WHERE " & _
               " PART.PART_NO = PART_BIN_LOC.PART_NO " & _
               " AND PART_BIN_LOC.BIN_LOC_NO = STO_RM_BIN_LOC.BIN_LOC_NO " & _
               " AND part.user_part_no = '" & Replace(s_user_part_no, "'", "''") & "'" & _
               " ORDER BY bin_loc_qty"

        TableName = "PART"

        Return GetDataSet(sSQL).Tables(0)

    End Function
    Public Function GetPartLocationInfo(ByVal i_part_no As Integer) As DataTable

        'Get all locations and QTY for a specified part.

        Dim sSQL As String

        sSQL = " SELECT " & _
               " PART.USER_PART_NO, " & _
               " PART.PART_DESC, " & _
               " STO_RM_BIN_LOC.USER_BIN_LOC, " & _
               " NVL( PART_BIN_LOC.QTY, 0 ) AS BIN_LOC_QTY, " & _
               " NVL( PART_BIN_LOC.BIN_LOC_NO, 0 ) AS BIN_LOC_NO, " & _
                " PART_BIN_LOC.STO_RM_ID " & _
                " FROM " & _
                " PART, " & _
                " STO_RM_BIN_LOC, " & _
                " PART_BIN_LOC " & _
                " WHERE " & _
               " PART.PART_NO = PART_BIN_LOC.PART_NO " & _
               " AND PART_BIN_LOC.BIN_LOC_NO = STO_RM_BIN_LOC.BIN_LOC_NO " & _
               " AND part.part_no = " & i_part_no.ToString() & _
               " ORDER BY bin_loc_qty DESC"

        TableName = "PART"

        Return GetDataSet(sSQL).Tables(0)

    End Function

#End Region

#Region "Reception"
    Public Function GetAllReceptions(ByVal sField As String) As DataTable
        Dim sSQL As String  'SQL statement

        ' get data from recvr table
        sSQL = " SELECT " & sField & _
                " FROM " & _
                " recvr " & _
                " ORDER BY " & _
                " 1 "

        TableName = "recvr"

        Return GetDataSet(sSQL).Tables(0)
    End Function
#End Region

#Region "purchase order"
    Public Function GetAllPurchaseOrders(ByVal sField As String) As DataTable
        Dim sSQL As String  'SQL statement

        ' get data from purch_ord table
        sSQL = " SELECT " & sField & _
                " FROM " & _
                " purch_ord " & _
                " ORDER BY " & _
                " 1 "

        TableName = "purch_ord"

        Return GetDataSet(sSQL).Tables(0)
    End Function
#End Region

End Class
#End Region

#Region "clsOutlookRedemption"
Public Class clsOutlookRedemption

    'Class for sending email using the redemption library for outlook 2010.  This library basically bypasses the security alerts files for emails sent from outlook
    'the dll redemption.dll is included in the windows registry.  This has to be done ONCE


    'pour outlook 2010 il faut envoyer un email en utilisant la librairy redemption
    'mais avant de l'utiliser il faut enrigistrer le dll dans le registre (ceci doit etre fait seulement une fois)

    Public Function Send_Mail(ByVal sSendToEmail As String, ByVal sCarbCopyMail As String, ByVal sBlindCarbCopy As String, ByVal sEmailSubject As String, ByVal sEmailBody As String, ByVal sAttachmentsPathAndFileNames As String) As Exception

        'sSendToEmail multiple email must be separated by a ";"
        'sCarbCopyMail multiple email must be separated by a ";"
        'sBlindCarbCopy multiple email must be separated by a ";"
        'sAttachmentPathAndFileNames multiple email attachments must be separted by a ";"

        Dim item
        Dim oMapiUtils
        Dim ol
        Dim oRecipient As Object
        Dim safeItem
        Try

            safeItem = CreateObject("Redemption.SafeMailItem")
            ol = CreateObject("Outlook.Application")


            item = ol.CreateItem(0)

            safeItem.ITEM = item
            '------------RECIPIENTS--------------------------

            'sEndToEmail
            Dim sendToEmails() As String
            sendToEmails = sSendToEmail.Split(";")
            Dim sendToEmail As String
            For Each sendToEmail In sendToEmails


                'add normal recepient
                If sendToEmail <> "" Then

                    oRecipient = safeItem.Recipients.ADD(sendToEmail)
                    oRecipient.TYPE = 1

                End If 'sEndtoEMAIL not null

            Next


            'sCCEmail
            Dim ccToEmails() As String
            ccToEmails = sCarbCopyMail.Split(";")
            Dim ccToEmail As String
            For Each ccToEmail In ccToEmails


                If ccToEmail <> "" Then

                    'add new recepient
                    oRecipient = safeItem.Recipients.ADD(ccToEmail)
                    oRecipient.TYPE = 2
                End If

            Next 'for para separe par ";"

            'blindCCemail
            Dim blindEmails() As String
            blindEmails = sBlindCarbCopy.Split(";")
            Dim blindEmail As String
            For Each blindEmail In blindEmails


                If blindEmail <> "" Then

                    'add new recipient
                    oRecipient = safeItem.Recipients.ADD(blindEmail)
                    oRecipient.TYPE = 3
                End If

            Next 'for para separe par ";"

            '-----------ATTACHEMENTS---------------------
            Dim Attachments() As String
            Dim Attachment As String

            'attachements
            Attachments = sAttachmentsPathAndFileNames.Split(";")
            For Each Attachment In Attachments
                'check if string has a value
                If Attachment.Trim() <> "" Then
                    'add attachement to item
                    safeItem.Attachments.ADD(Attachment.Trim())
                End If
            Next

            '------------------------------------------------
            safeItem.Recipients.ResolveAll()
            safeItem.Subject = sEmailSubject
            safeItem.Body = sEmailBody
            safeItem.SEND()
            Return Nothing


        Catch ex As Exception
            Return ex

        Finally

            'close
            oMapiUtils = CreateObject("Redemption.MAPIUtils")
            oMapiUtils.CleanUp()
            safeItem = Nothing
            ol = Nothing
            item = Nothing
            oRecipient = Nothing
            oMapiUtils = Nothing

        End Try

    End Function  'Send_Mail
End Class
#End Region

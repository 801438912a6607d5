Imports System.IO
Imports System.Math
Imports System.Globalization
Imports System.Drawing.Printing

Public Class clsUtil

#Region "Message functions"
    ''' <summary>
    ''' Gives max value in array
    ''' If more than one value has the same max value result is the first one found.
    ''' </summary>
    ''' <param name="Items"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Max(ByVal ParamArray Items As Double()) As Double
        ' An empty array throws here. The strict > keeps the first of equal maxima.
        Dim mMax As Double = Items(0)
        For Each Value In Items
            If Value > mMax Then
                mMax = Value
            End If
        Next Value
        Return mMax
    End Function
    ''' <summary>
    ''' Gives min value in array
    ''' If more than one value has the same min value result is the first one found.
    ''' </summary>
    ''' <param name="Items"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Min(ByVal ParamArray Items As Double()) As Double
        ' An empty array throws here. The strict < keeps the first of equal minima.
        Dim mMin As Double = Items(0)
        For Each Value In Items
            If Value < mMin Then
                mMin = Value
            End If
        Next Value
        Return mMin
    End Function
#End Region

#Region "System functions"
    ''' <summary>
    ''' Returns current logged user's profile name
    '''  </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetUserName() As String
        Return System.Environment.UserName
    End Function
    ''' <summary>
    ''' Returns the Machine name of the computer on which the application is currently executing
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetMachineName() As String
        Return System.Environment.MachineName
    End Function
    ''' <summary>
    ''' Gets the application's directory path with respect to path separator
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetApplicationDirectoryPath() As String
        ' Always ends with the separator, so a file name can be appended directly.
        Return Path_FixTrailingSeparator(My.Application.Info.DirectoryPath)
    End Function
#End Region

#Region "String conversion functions"
    ''' <summary>
    ''' Checks if a bit is set
    ''' </summary>
    ''' <param name="iNumber">supplied number to test</param>
    ''' <param name="iBitnum">bit number to check</param>
    ''' <returns>True if bit is set, False if no bit is set</returns>
    ''' <remarks></remarks>
    Public Shared Function BitIsSet(ByVal iNumber As Int32, ByVal iBitnum As Int32) As Boolean
        ' The shift count is masked to 5 bits, so bit 32 tests bit 0. Bit 31 gives a negative
        ' mask, which is still non-zero when set.
        Return (iNumber And (1 << iBitnum)) <> 0
    End Function
    ''' <summary>
    ''' Converts a variable to integer giving a default empty string value
    ''' </summary>
    ''' <param name="oExpression">variable to be converted to integer</param>
    ''' <returns>converted integer value of given variable</returns>
    ''' <remarks></remarks>
    Public Shared Function BetterCInt(ByVal oExpression As Object) As Int32
        ' DBNull and non-numeric text give 0. CInt rounds halves to even (2.5 gives 2, 3.5 gives
        ' 4) and throws outside the Int32 range.
        If IsDBNull(oExpression) Then Return 0
        If Not IsNumeric(oExpression) Then Return 0
        Return CInt(oExpression)
    End Function
    ''' <summary>
    ''' Returns a value if a certain expression matches with a test value
    ''' </summary>
    ''' <param name="oExpression">expression to test</param>
    ''' <param name="oTestValue">value to check against the expression</param>
    ''' <param name="oValueTrue">value to return if expression = test value</param>
    ''' <param name="sValueFalse">value to return if expression <> test value</param>
    ''' <returns>valueTrue if expression = test value
    ''' sValueFalse if expression <> test value</returns>
    ''' <remarks></remarks>
    Public Shared Function IIFStr(ByVal oExpression As Object, ByVal oTestValue As Object, ByVal oValueTrue As Object, ByVal sValueFalse As String) As Object
        ' Nothing returns an empty string, not sValueFalse.
        If oExpression Is Nothing Then Return String.Empty
        If oExpression.Equals(oTestValue) Then Return oValueTrue
        Return sValueFalse
    End Function
    ''' <summary>
    ''' Converts a variable to double giving a default empty string value
    ''' </summary>
    ''' <param name="oExpression">variable to be converted to double</param>
    ''' <returns>converted double value of given variable</returns>
    ''' <remarks></remarks>
    Public Shared Function BetterCDbl(ByVal oExpression As Object) As Double
        ' DBNull, Nothing and empty text give 0. CDbl parses text with the current culture.
        If IsDBNull(oExpression) OrElse IsNothing(oExpression) OrElse oExpression.ToString = String.Empty Then
            Return 0
        End If
        Return CDbl(oExpression)
    End Function
    ''' <summary>
    ''' Converts a variable to boolean giving a default empty string value
    ''' </summary>
    ''' <param name="oExpression">variable to be converted to boolean</param>
    ''' <returns>converted boolean value of given variable</returns>
    ''' <remarks></remarks>
    Public Shared Function BetterCBool(ByVal oExpression As Object) As Boolean
        ' Non-empty text must be "True", "False" or numeric (non-zero is True); anything else
        ' makes CBool throw.
        If IsDBNull(oExpression) OrElse IsNothing(oExpression) OrElse oExpression.ToString = String.Empty Then
            Return False
        End If
        Return CBool(oExpression)
    End Function

    ''' <summary>
    ''' The parameter only selects this overload, which returns text; its value is ignored.
    ''' </summary>
    Public Shared Function DateTimeMM_dd_yyyy(ByVal dummy As String) As String
        ' "m" leaves minutes unpadded, so 09:05:07 becomes "09:5:07".
        Return Now.ToString("MM-dd-yyyy HH:m:ss")
    End Function
    Public Shared Function DateTimeMM_dd_yyyy() As DateTime
        Dim provider As IFormatProvider = New CultureInfo("en-US", True)
        Dim sDateTime As String = Now.ToString("MM-dd-yyyy HH:m:ss")

        ' The result is the current time at whole-second precision.
        Dim NewDateTime As DateTime = DateTime.ParseExact(sDateTime, "MM-dd-yyyy HH:m:ss", provider)
        Return NewDateTime
    End Function
    Public Shared Function Date_yyyy_MM_dd_HH_m_ss(ByRef dDate As DateTime) As String
        ' Minutes are unpadded here too: 14:05:09 is written "14:5:09".
        Return dDate.ToString("yyyy-MM-dd HH:m:ss")
    End Function

    Public Shared Function Date_yyyy_MM_dd(ByRef dDate As DateTime) As String
        Return dDate.ToString("yyyy-MM-dd")
    End Function

    Public Shared Function DateMM_dd_yyyy(ByRef dDate As DateTime) As String
        Return dDate.ToString("MM-dd-yyyy")
    End Function

    Public Shared Function Date_dd_MM_yy(ByRef dDate As DateTime) As String
        Return dDate.ToString("dd-MM-yy")
    End Function

    Public Shared Function DateMMddyyyy(ByRef dDate As DateTime) As String
        ' Formatted in the invariant culture, whose date separator is "/", so stripping it leaves
        ' eight digits in MMddyyyy order whatever the current culture's separator.
        Return dDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture).Replace("/", "")
    End Function

#End Region

#Region "Database field preservation functions"
    ''' <summary>
    ''' Returns an empty string if Null or Nothing otherwise the original value is returned
    ''' </summary>
    ''' <param name="o"></param>
    ''' <returns>empty string if Null or Nothing otherwise the original value is returned</returns>
    ''' <remarks></remarks>
    Public Shared Function FixNullNothing(ByRef o As Object) As Object
        ' Other values are returned unchanged and keep their type.
        If IsDBNull(o) Or IsNothing(o) Then
            Return ""
        Else
            Return o
        End If
    End Function
    ''' <summary>
    ''' Returns the original string value or an empty string if the original string value was nothing.
    ''' </summary>
    ''' <param name="s"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function BetterToString(ByRef s As String) As String
        If s Is Nothing = True Then
            Return String.Empty
        Else
            Return s
        End If
    End Function
    ''' <summary>
    ''' Gets the value of a database field and
    '''      preserve it from "database" NULL and VB.NET Nothing
    '''      by returning the default value
    '''      for the required field type
    ''' Usage:
    ''' Dim i As Integer = GetValue(Of Integer)(field.Value)
    ''' BUT! you can specify also generic numerical or object
    ''' type (so you can even forget to use any CType function after that!)
    ''' as in this Example:
    ''' Dim field As DataSet
    ''' Dim v3 As Object = GetValue(Of Object)(field.Value)
    ''' Dim v1 As Int32 = GetValue(Of Integer)(field.Value)
    ''' Dim v2 As Single = GetValue(Of Single)(field.Value)
    ''' Dim v4 As Int16 = GetValue(Of Short)(field.Value)
    ''' Dim v5 As Double = GetValue(Of Double)(field.Value)
    ''' </summary>
    ''' <typeparam name="T">type of var to be returned</typeparam>
    ''' <param name="value">variable representing the database field</param>
    ''' <returns>variable v with the value of the database field</returns>
    ''' <remarks></remarks>
    Public Shared Function GetValue(Of T)(ByVal value As Object) As T
        ' field value is Nothing or DBNull ?
        If value Is Nothing OrElse value Is DBNull.Value Then
            ' return system default constant
            Return Nothing
        End If
        ' casting here is not perfect: in case of TypeConversion user-defined
        ' operator, a specialized call to GetType Function should be used
        ' (see Microsoft Interop.)
        Dim ret As T = Nothing
        ' attempt a cast, managing exceptions;
        ' normal cast throw exceptions
        Try
            ' cast it to the specified return type
            ret = CType(value, T)
        Catch ex As Exception
            ' CType converts between number types, so a boxed Integer read as Long or Double
            ' works. A value that cannot convert lands here, and the default of T is returned.
            clsError.FormatErrorText(ex, "")
        End Try
        Return ret
    End Function
#End Region

#Region "Number functions"

    Public Shared Function dRound(ByVal dblOrig As Double, _
        Optional ByVal lngPlaces As Long = 0) As Double
        'rounds a number to a specified number
        'of decimal places
        Dim dblFactor As Double
        ' Zero must return early: the sign factor below would be 0 / 0, which is NaN.
        If dblOrig = 0 Then
            dRound = 0
        Else
            '   one behaviour of the Int Function is to round
            '   negative numbers to the next lower negative integer
            '   i.e. Int(-1.5) = -2 (Int(1.5) = 1)
            '   so, the way to approach this function is :
            '   take absolute value, add 1/2 (and increase abs orig by
            '   factor for decimal places), get the Int of that,
            '   then return the original number's sign - positive or negative
            '   (CDbl returns double precision number)
            '   other behaviour of Int is to return only pure integer part
            '   i.e. Int(33.12) = 33

            dblFactor = 10 ^ lngPlaces
            ' Halves round away from zero. For dRound(-2.345, 2), 234.5 + 0.500001 gives Int 235,
            ' so the result is -2.35. Scaled fractions from 0.499999 up also round up.
            dRound = Int(Abs(dblOrig) * dblFactor + 0.500001) / dblFactor * _
                (dblOrig / Abs(dblOrig))

        End If
    End Function

    ' Used to round a number up to the neatest multiplier
    Public Shared Function CeilingMultiplier(ByVal dVal As Double, ByVal dMultiplier As Double) As Double
        ' Rounds toward positive infinity: (7, 5) gives 10 and (-7, 5) gives -5. A multiplier of 0
        ' gives NaN.
        Return Math.Ceiling(dVal / dMultiplier) * dMultiplier
    End Function

#End Region

#Region "Path functions"

    '-- fixes onlyl trailing path separators
    '-- Does not work with WebPaths (fix trailing '/')
    Public Shared Function Path_FixTrailingSeparator( _
        ByVal sPath As String, _
        Optional ByVal sPathSeparator As String = "") As String

        If sPathSeparator = "" Then sPathSeparator = System.IO.Path.DirectorySeparatorChar.ToString
        ' Right of an empty path is empty, so "" becomes just the separator.
        Dim sLastChar As String = Right(sPath, 1)
        If sLastChar = sPathSeparator Then Return sPath
        Return sPath & sPathSeparator
    End Function

#End Region

    Public Shared Function CreateDirectory(ByVal sDirName As String) As Boolean
        ' An existing folder is not an error and returns True. Any failure returns False without
        ' detail.
        Try
            Directory.CreateDirectory(sDirName)
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

#Region "Decimal Separator and Culture stuff"
    Public Shared Function NumberDecimalSeparatorEnsured(ByVal value As String) As String
        ' User override is off, so customised regional settings are ignored and the culture's
        ' stock separator decides.
        Dim current As New System.Globalization.CultureInfo(System.Globalization.CultureInfo.CurrentCulture.Name, False)
        Dim info As System.Globalization.NumberFormatInfo = current.NumberFormat
        ' Every "." and "," is swapped, grouping marks included: "1,234.5" becomes "1.234.5" in a
        ' dot culture.
        If info.NumberDecimalSeparator = "," Then
            Return value.Replace("."c, ","c)
        End If
        Return value.Replace(","c, "."c)
    End Function
    Public Shared Function NumberDecimalSeparatorEnsuredOLD(ByVal value As String) As String
        ' Reads the installed UI culture, not the current culture used above.
        If My.Computer.Info.InstalledUICulture.NumberFormat.NumberDecimalSeparator = "," Then
            Return value.Replace("."c, ","c)
        End If
        Return value.Replace(","c, "."c)
    End Function
    Private Shared Function GetDateTimeFromDMYString(ByVal s As String, Optional ByVal Seperator As Char = "/"c) As Date
        ' Expects day, month, year order. Fewer than three parts, non-digit text or an invalid
        ' date throws.
        Dim values() As String = s.Split(New [Char]() {Seperator})
        Dim dt As New Date(Int32.Parse(values(2)), Int32.Parse(values(1)), Int32.Parse(values(0)))
        Return dt

    End Function

#End Region

#Region "Direct Bit Operations"
    ''' <summary>
    ''' These are instance members, unlike the Shared BitIsSet above. Bits are zero-based, so
    ''' BitSet(4, 0) returns 5.
    ''' </summary>
    Public Function BitSet(ByVal Number As Long, ByVal Bit As Long) As Long

        If Bit = 31 Then
            Number = &H80000000L Or Number
        Else
            Number = 2 ^ Bit Or Number
        End If

        BitSet = Number

    End Function

    Public Function BitIsSet(ByVal Number As Long, ByVal Bit As Long) As Boolean

        BitIsSet = False

        If Bit = 31 Then
            If (Number And &H80000000L) <> 0 Then BitIsSet = True
        Else
            ' BitIsSet(5, 2) is True and BitIsSet(5, 1) is False.
            If (Number And 2 ^ Bit) <> 0 Then BitIsSet = True
        End If

    End Function
#End Region

#Region "Array Manipulation"
    Public Shared Function RemoveEmptyStringInArray(ByRef OrigArray() As String) As String()
        ' Starts with zero length, so all-blank input gives an empty array, not Nothing.
        Dim newarr(-1) As String
        For i As Integer = 0 To OrigArray.Length - 1
            ' Whitespace-only entries are dropped, but kept entries keep their spaces. A Nothing
            ' entry throws.
            If OrigArray(i).Trim <> "" Then
                ' Grows by one for each kept entry, copying the array each time.
                ReDim Preserve newarr(0 To newarr.Length)
                newarr(newarr.Length - 1) = OrigArray(i)
            End If
        Next
        Return newarr
    End Function

    Public Shared Function DistinctStringInArray(ByRef OrigArray() As String) As String()
        Dim Distinct(0) As String
        Dim aList As New ArrayList
        Dim CopyCount As Integer = OrigArray.Length - 1
        For i As Integer = 0 To CopyCount
            ' Contains is case-sensitive. The first occurrence wins and order is kept.
            If Not aList.Contains(OrigArray(i)) Then
                aList.Add(OrigArray(i))
            End If
        Next
        ' Empty input gives ReDim Distinct(-1), a zero-length array.
        ReDim Distinct(aList.Count - 1)
        For i As Integer = 0 To aList.Count - 1
            Distinct(i) = aList(i)
        Next
        Return Distinct
    End Function
    Public Shared Sub MarkDuplicatesInArrray(ByVal sOrigArray() As String, ByRef bMarkDuplicates() As Boolean)
        Dim Unique As New Collection
        ReDim bMarkDuplicates(sOrigArray.Length - 1)

        For i As Integer = 0 To sOrigArray.Length - 1

            Try
                ' Collection keys compare case-insensitively, so "A" after "a" is a duplicate.
                ' {"a", "B", "A"} marks False, False, True.
                Unique.Add(sOrigArray(i), sOrigArray(i))
                bMarkDuplicates(i) = False
            Catch

                bMarkDuplicates(i) = True
            End Try
        Next
    End Sub

    Public Shared Sub MarkUniqueInArrray(ByVal sOrigArray() As String, ByRef bMarkUnique() As Boolean)
        Dim Unique As New Collection
        ReDim bMarkUnique(sOrigArray.Length - 1)

        For i As Integer = 0 To sOrigArray.Length - 1

            Try
                ' A repeated key throws, so only first occurrences, compared case-insensitively,
                ' are marked True.
                Unique.Add(sOrigArray(i), sOrigArray(i))
                bMarkUnique(i) = True
            Catch

                bMarkUnique(i) = False
            End Try
        Next

    End Sub
#End Region

#Region "Printer Manipulation"
    ''' <summary>
    '''https://msdn.microsoft.com/en-us/library/system.drawing.printing.printersettings.printername(v=vs.71).aspx
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>

    Public Shared Property DefaultPrinterName() As String
        Get
            ' A new PrinterSettings starts on the default printer.
            Dim ps As New PrinterSettings()
            Return ps.PrinterName
        End Get
        Set(ByVal value As String)
            ' Shell does not wait, so reading the property right after setting it may still give
            ' the old printer. Quotes are removed so the name stays one quoted argument.
            Shell(String.Format("rundll32 printui.dll,PrintUIEntry /y /n ""{0}""", Replace(value, """", "")))
        End Set
    End Property

#End Region

End Class

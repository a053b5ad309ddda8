' Keeps the program's per-user settings in the current user's registry and holds the state and
' helpers the forms share. RegFnc reads and writes window positions, preferences, recent files and
' other stored values under one base key, and its loaders and savers move data between the
' registry and the Pref_ fields and recFile array of GlobItems. createKeys has to run before the
' routines that open WinPos, Prefs or RecFiles, because those routines open the subkeys without
' creating them and use the key at once. ProOraType gives Oracle parameter types a fixed set of
' shared, nameable instances. GlobItems also formats durations and sizes, writes to the activity
' log, finds bind variables in query text and parses typed bind values.
Imports System.Data
Imports System.Data.OracleClient
Imports Microsoft.Win32

Friend Module RegFnc

    ''' <summary>
    ''' Base key used by every routine here except GetFinFim and DelFinFim, which work under their
    ''' own path; the WinPos, Prefs and RecFiles subkeys are appended to it.
    ''' </summary>
    Private Const keyPath As String = "SOFTWARE\\" & _
                                      "GarsaNix\\" & _
                                      "Select Fast\\"

    ''' <summary>
    ''' Returned for a width or height that was never saved, so a caller can tell it apart from a
    ''' real size.
    ''' </summary>
    Public Const REGISTRY_INTEGER_NULL As Integer = -1

    ''' <summary>
    ''' If the parent key is missing, nothing is read or written and the three ByRef values keep
    ''' what the caller passed in.
    ''' </summary>
    Public Sub GetFinFim(ByRef dett As Integer, ByRef mett As Integer, ByRef aett As Integer)
        Dim Path As String = "SOFTWARE"
        Path &= "\\"
        Path &= "GarsaNix"
        Dim BaseKeyP As String = Path
        Dim cKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Path, False)
        If cKey Is Nothing Then Exit Sub
        Dim keyName As String = "Stn"
        keyName &= "Fim"

        ' "0" is both the default for a missing value and the sign that nothing has been stored
        ' yet.
        Path = CStr(cKey.GetValue(keyName, "0"))  ' int ou "0"
        If Path = "0" Then
            Path = BaseKeyP
            ' Reopened for writing because the key was first opened read-only; on this first run
            ' the caller's values are stored and left unchanged.
            cKey = Registry.CurrentUser.OpenSubKey(Path, True)
            cKey.SetValue(keyName, CStr(dett) + CStr(mett) + CStr(aett))
        Else
            ' The stored text is read as three six-character fields at offsets 0, 6 and 12, so
            ' "000012000034000056" gives 12, 34 and 56.
            dett = CInt(Path.Substring(0, 6))
            mett = CInt(Path.Substring(6, 6))
            aett = CInt(Path.Substring(12, 6))
        End If
    End Sub

    ''' <summary>
    ''' Removes the value read by GetFinFim, and does nothing if the parent key or the value is
    ''' absent.
    ''' </summary>
    Public Sub DelFinFim()
        Dim Path As String = "SOFTWARE"
        Path &= "\\"
        Path &= "GarsaNix"
        Dim BaseKeyP As String = Path
        Dim cKey As RegistryKey = Registry.CurrentUser.OpenSubKey(Path, False)
        If cKey Is Nothing Then Exit Sub
        Dim keyName As String = "Stn"
        keyName &= "Fim"

        Path = CStr(cKey.GetValue(keyName, "0"))  ' int ou "0"
        If Path = "0" Then Exit Sub
        Path = BaseKeyP
        ' Reopened for writing, since DeleteValue needs a writable key.
        cKey = Registry.CurrentUser.OpenSubKey(Path, True)
        cKey.DeleteValue(keyName)
    End Sub

    ''' <summary>
    ''' CreateSubKey also opens a subkey that already exists, so calling this on every start does no
    ''' harm, and it creates the base key along the way.
    ''' </summary>
    Public Sub createKeys()
        Registry.CurrentUser.CreateSubKey(keyPath & _
                                          "WinPos")
        Registry.CurrentUser.CreateSubKey(keyPath & _
                                          "Prefs")
        Registry.CurrentUser.CreateSubKey(keyPath & _
                                          "RecFiles")
    End Sub

    '# Loading/saving form position #

    Public Sub getFormPos(ByVal frmLabel As String, ByRef frmPos As Point, ByRef frmSize As Size)
        Dim cKey As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPath & _
                                                                  "WinPos", False)
        frmPos = New Point
        frmSize = New Size

        ' Position defaults to 0,0 and size to REGISTRY_INTEGER_NULL when the form has not been
        ' saved; names are the label plus a suffix, so "Main" uses MainPosX, MainPosY, MainSizX
        ' and MainSizY.
        frmPos.X = CInt(cKey.GetValue(frmLabel & "PosX", 0))
        frmPos.Y = CInt(cKey.GetValue(frmLabel & "PosY", 0))
        frmSize.Width = CInt(cKey.GetValue(frmLabel & "SizX", REGISTRY_INTEGER_NULL))
        frmSize.Height = CInt(cKey.GetValue(frmLabel & "SizY", REGISTRY_INTEGER_NULL))
        cKey.Close()
    End Sub

    Public Sub saveFormPos(ByVal frmLabel As String, ByVal frmPos As Point, ByVal frmSize As Size)
        Dim cKey As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPath & _
                                                                  "WinPos", True)
        cKey.SetValue(frmLabel & "PosX", frmPos.X)
        cKey.SetValue(frmLabel & "PosY", frmPos.Y)
        cKey.SetValue(frmLabel & "SizX", frmSize.Width)
        cKey.SetValue(frmLabel & "SizY", frmSize.Height)
        cKey.Close()
    End Sub

    Public Sub saveLicense(ByVal l As String)
        ' The value sits on the base key itself rather than in a subkey.
        Dim cKey As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPath, True)
        cKey.SetValue("License", l)
        cKey.Close()
    End Sub

    Public Function getLicense() As String
        Dim cKey As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPath, False)
        Dim l As String = CStr(cKey.GetValue("License", ""))
        cKey.Close()
        Return l
    End Function

    '# Loading/saving user preferences #

    Public Sub savePrefs()
        Dim cKey As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPath & _
                                                                  "Prefs", True)
        ' Integers are stored as numbers, while Booleans go in as the text "True" or "False",
        ' which CBool reads back in loadPrefs.
        cKey.SetValue("qTimeout", Pref_qTimeout)
        cKey.SetValue("ShowPass", Pref_ShowPass)
        cKey.SetValue("SavePass", Pref_SavePass)

        cKey.SetValue("ILPCost", Pref_ILPCost)
        cKey.SetValue("ILPConn", Pref_ILPConn)
        cKey.SetValue("ILPDate", Pref_ILPDate)
        cKey.SetValue("ILPTime", Pref_ILPTime)

        cKey.SetValue("ILEElaps", Pref_ILEElaps)
        cKey.SetValue("ILESLR", Pref_ILESLR)
        cKey.SetValue("ILERows", Pref_ILERows)
        cKey.SetValue("ILEConn", Pref_ILEConn)
        cKey.SetValue("ILEDate", Pref_ILEDate)
        cKey.SetValue("ILETime", Pref_ILETime)
        cKey.Close()
    End Sub

    Public Sub loadPrefs()
        Dim cKey As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPath & _
                                                                  "Prefs", False)
        ' These defaults apply only when a value is missing; the timeout default matches the
        ' field's starting value.
        Pref_qTimeout = CInt(cKey.GetValue("qTimeout", 1800))
        Pref_ShowPass = CBool(cKey.GetValue("ShowPass", False))
        Pref_SavePass = CInt(cKey.GetValue("SavePass", 3))
        ' A stored choice outside 1 to 3 falls back to 3, so a stored 5 becomes 3.
        If (Pref_SavePass < 1 Or Pref_SavePass > 3) Then Pref_SavePass = 3

        ' The cost, elapsed and SLR defaults are True, although the fields start as False until
        ' this routine has run.
        Pref_ILPCost = CBool(cKey.GetValue("ILPCost", True))
        Pref_ILPConn = CBool(cKey.GetValue("ILPConn", False))
        Pref_ILPDate = CBool(cKey.GetValue("ILPDate", False))
        Pref_ILPTime = CBool(cKey.GetValue("ILPTime", False))

        Pref_ILEElaps = CBool(cKey.GetValue("ILEElaps", True))
        Pref_ILESLR = CBool(cKey.GetValue("ILESLR", True))
        Pref_ILERows = CBool(cKey.GetValue("ILERows", False))
        Pref_ILEConn = CBool(cKey.GetValue("ILEConn", False))
        Pref_ILEDate = CBool(cKey.GetValue("ILEDate", False))
        Pref_ILETime = CBool(cKey.GetValue("ILETime", False))
        cKey.Close()
    End Sub

    Public Sub loadRecFiles()
        Dim cKey As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPath & _
                                                                  "RecFiles", False)
        ' Missing entries come back as Nothing; slot 0 maps to RecFile1, up to slot 3 and
        ' RecFile4.
        recFile(0) = CStr(cKey.GetValue("RecFile1", Nothing))
        recFile(1) = CStr(cKey.GetValue("RecFile2", Nothing))
        recFile(2) = CStr(cKey.GetValue("RecFile3", Nothing))
        recFile(3) = CStr(cKey.GetValue("RecFile4", Nothing))
        cKey.Close()
    End Sub

    Public Sub saveRecFiles()
        Dim cKey As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPath & _
                                                                  "RecFiles", True)
        ' Slots holding Nothing are skipped, so the value already stored for that slot is left as
        ' it was.
        If recFile(0) IsNot Nothing Then cKey.SetValue("RecFile1", recFile(0))
        If recFile(1) IsNot Nothing Then cKey.SetValue("RecFile2", recFile(1))
        If recFile(2) IsNot Nothing Then cKey.SetValue("RecFile3", recFile(2))
        If recFile(3) IsNot Nothing Then cKey.SetValue("RecFile4", recFile(3))
        cKey.Close()
    End Sub
End Module

''' <summary>
''' Wraps an OracleType so the shared instances below can be listed and picked by name.
''' </summary>
Public Class ProOraType
    Public theOraType As OracleType
    Public Sub New(ByVal t As OracleType)
        theOraType = t
    End Sub

    Public Shared P_VARCHAR As New ProOraType(OracleType.VarChar)
    Public Shared P_CHAR As New ProOraType(OracleType.Char)
    Public Shared P_NVARCHAR As New ProOraType(OracleType.NVarChar)
    Public Shared P_NCHAR As New ProOraType(OracleType.NChar)
    Public Shared P_ROWID As New ProOraType(OracleType.RowId)
    Public Shared P_NUMBER As New ProOraType(OracleType.Number)
    Public Shared P_DATE As New ProOraType(OracleType.DateTime)
    Public Shared P_TIMESTAMP As New ProOraType(OracleType.Timestamp)

    ''' <summary>
    ''' DateTime is shown as "DATE"; every other type shows its upper-cased enum name, for example
    ''' "VARCHAR" or "ROWID".
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        If theOraType = OracleType.DateTime Then
            Return "DATE"
        Else
            Return theOraType.ToString.ToUpper
        End If
    End Function

    ''' <summary>
    ''' Matches the text exactly and case-sensitively against each shared instance's ToString and
    ''' returns that same instance, so callers can compare by reference; unknown text gives Nothing.
    ''' </summary>
    Public Shared Function FromString(ByVal str As String) As ProOraType
        If P_VARCHAR.ToString = str Then Return P_VARCHAR
        If P_NUMBER.ToString = str Then Return P_NUMBER
        If P_DATE.ToString = str Then Return P_DATE
        If P_CHAR.ToString = str Then Return P_CHAR
        If P_TIMESTAMP.ToString = str Then Return P_TIMESTAMP
        If P_NVARCHAR.ToString = str Then Return P_NVARCHAR
        If P_NCHAR.ToString = str Then Return P_NCHAR
        If P_ROWID.ToString = str Then Return P_ROWID
        Return Nothing
    End Function
End Class

''' <summary>
''' State and helpers shared by every form: the preferences, the recent files, the activity log,
''' text formatting for the panes and the reading of bind variables and their values.
''' </summary>
Friend Module GlobItems

    Public FileSaved As Boolean = True
    Public nextLabel As Integer = 1
    ''' <summary>
    ''' Four recent-file slots, saved and loaded by saveRecFiles and loadRecFiles.
    ''' </summary>
    Public recFile(0 To 3) As String

    Public Pref_qTimeout As Integer = 1800
    Public Pref_ShowPass As Boolean
    Public Pref_SavePass As Integer = 3
    Public Pref_ILPCost, Pref_ILPConn, Pref_ILPDate, Pref_ILPTime As Boolean
    Public Pref_ILEElaps, Pref_ILESLR, Pref_ILERows, Pref_ILEConn, Pref_ILEDate, Pref_ILETime As Boolean

    Private logControl As TextBox

    ''' <summary>
    ''' Until this is called, WriteLog discards every line.
    ''' </summary>
    Public Sub SetLogControl(ByVal tb As TextBox)
        logControl = tb
    End Sub

    ''' <summary>
    ''' Adds a line to the activity log. Worker threads hand the line over to the box's own thread.
    ''' </summary>
    Public Sub WriteLog(ByVal text As String)
        If logControl Is Nothing Then Return
        If logControl.InvokeRequired Then
            ' BeginInvoke queues the call and returns at once; on the box's own thread
            ' InvokeRequired is False, so the line is appended there.
            logControl.BeginInvoke(New Action(Of String)(AddressOf WriteLog), text)
        Else
            logControl.AppendText(text & ControlChars.CrLf)
        End If
    End Sub

    Public Sub WriteLogDebug(ByVal text As String)
        Debug.WriteLine(text)
    End Sub

    Public Sub expMessage()
        MessageBox.Show("The trial period of Select Fast! has expired." & Chr(13) & _
                        "To go on using it, you need to purchase a license. See details in About/License box.", _
                        "Trial Expired", MessageBoxButtons.OK)
    End Sub

    ''' <summary>
    ''' CInt also accepts text with a fraction and rounds it, so "12.6" passes as valid.
    ''' </summary>
    Public Function ValidateCInt(ByVal text As String) As Boolean
        Try
            Dim v As Integer = CInt(text)
            Return True
        Catch ex As Exception
            MessageBox.Show("""" & text & """ is not a valid integer number.", "Validation Error")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns the "(null)" shown for a null value back into empty text.
    ''' </summary>
    Public Function GText(ByVal text As String) As String
        If text = "(null)" Then Return ""
        Return text
    End Function

    ''' <summary>
    ''' For example, 850 gives "850 µs", 12500 gives "12.5 ms" and 3723000000 gives "1:02:03 h".
    ''' </summary>
    Public Function GTextMicros(ByVal micros As Long) As String
        If micros < 1000 Then Return CStr(micros) & " µs"
        ' Below a second, milliseconds with up to three decimals, so 12500 gives 12.5 ms.
        If micros < 1000000 Then Return Format(micros / 1000, "0.###") & " ms"
        If micros < 60000000 Then Return Format(micros / 1000000, "0.###") & " s"
        ' One tick is 100 ns, so microseconds times 10 gives ticks.
        Dim ts As TimeSpan = TimeSpan.FromTicks(micros * 10)
        ' Under an hour the result is minutes and seconds, so 90000000 gives "1:30 min".
        If ts.TotalHours < 1 Then Return Format(ts.Minutes, "0") & ":" & Format(ts.Seconds, "00") & " min"
        ' Whole hours come from TotalHours, so 3723000000 gives 1.034 hours, printed as 1, then 02
        ' minutes and 03 seconds.
        Return Format(Math.Floor(ts.TotalHours), "0") & ":" & Format(ts.Minutes, "00") & ":" & Format(ts.Seconds, "00") & " h"
    End Function

    ''' <summary>
    ''' For example, 900 gives "900 bytes" and 1536 gives "1.5 KB".
    ''' </summary>
    Public Function GTextBytes(ByVal bytes As Long) As String
        If bytes < 1024 Then Return CStr(bytes) & " bytes"
        ' One decimal at most, so 1536 gives "1.5 KB" and 1048576 gives "1 MB".
        If bytes < 1048576 Then Return Format(bytes / 1024, "0.#") & " KB"
        If bytes < 1073741824 Then Return Format(bytes / 1048576, "0.#") & " MB"
        Return Format(bytes / 1073741824, "0.#") & " GB"
    End Function

    ''' <summary>
    ''' Adds one BindVar for each bind variable of the text, in order of appearance: each "?" and
    ''' each distinct ":name", skipping quoted text and comments. Orders start at 1, and the position
    ''' is the index of the "?" or the ":" in the text.
    ''' </summary>
    Public Sub parseBindVariables(ByVal queryText As String, ByVal prm As ParamSet)
        ' Keys are upper-cased names, so ":id" and ":ID" count as one variable and the first
        ' spelling is kept.
        Dim names As New Hashtable
        Dim order As Integer = 0
        Dim n As Integer = queryText.Length
        Dim i As Integer = 0
        While i < n
            Dim c As Char = queryText.Chars(i)
            Dim pair As String = queryText.Substring(i, Math.Min(2, n - i))
            ' -2 means nothing to skip; any value of 0 or more is the index of the last character
            ' to skip, after which the loop moves one past it.
            Dim closeAt As Integer = -2
            If c = "'"c Or c = """"c Then
                closeAt = queryText.IndexOf(c, i + 1)
            ElseIf pair = "--" Then
                ' A line comment is skipped up to and including its line feed.
                closeAt = queryText.IndexOf(ControlChars.Lf, i)
            ElseIf pair = "/*" Then
                closeAt = queryText.IndexOf("*/", i + 2)
                If closeAt >= 0 Then closeAt += 1
            ElseIf c = "?"c Then
                order += 1
                prm.AddVarData(New BindVar("?", order, i))
            ElseIf c = ":"c Then
                Dim j As Integer = i + 1
                ' A name runs over letters, digits and "_", "$" and "#"; a lone ":" adds no
                ' variable.
                While j < n AndAlso (Char.IsLetterOrDigit(queryText.Chars(j)) Or "_$#".IndexOf(queryText.Chars(j)) >= 0)
                    j += 1
                End While
                Dim bvName As String = queryText.Substring(i, j - i)
                ' In "select :id, '?' from t where x = ? and y = :ID", ":id" gets order 1 at
                ' position 7, the quoted "?" is skipped, the bare "?" gets order 2 and ":ID" is a
                ' repeat and is not added.
                If j > i + 1 And Not names.ContainsKey(bvName.ToUpper) Then
                    names.Add(bvName.ToUpper, bvName)
                    order += 1
                    prm.AddVarData(New BindVar(bvName, order, i))
                End If
                ' Resumes scanning just after the name, whether or not it was added.
                closeAt = j - 1
            End If
            ' An unclosed quote or comment runs to the end of the text.
            If closeAt = -1 Then closeAt = n
            If closeAt >= 0 Then i = closeAt
            i += 1
        End While
    End Sub

    ''' <summary>
    ''' Reads YYYY-MM-DD-HH24:MI:SS or YYYY-MM-DD. With emptyOk, an empty text is accepted (it binds
    ''' as NULL) and value is left as it is.
    ''' </summary>
    Public Function OraParseDate(ByVal text As String, ByRef value As OracleDateTime, ByVal emptyOk As Boolean) As Boolean
        Return OraParseDateFormats(text, value, emptyOk, New String() {"yyyy-MM-dd-HH:mm:ss", "yyyy-MM-dd"})
    End Function

    ''' <summary>
    ''' As OraParseDate, and also YYYY-MM-DD-HH24:MI:SS.FF3.
    ''' </summary>
    Public Function OraParseTimestamp(ByVal text As String, ByRef value As OracleDateTime, ByVal emptyOk As Boolean) As Boolean
        Return OraParseDateFormats(text, value, emptyOk, New String() {"yyyy-MM-dd-HH:mm:ss.fff", "yyyy-MM-dd-HH:mm:ss", "yyyy-MM-dd"})
    End Function

    Private Function OraParseDateFormats(ByVal text As String, ByRef value As OracleDateTime, ByVal emptyOk As Boolean, ByVal formats() As String) As Boolean
        ' Only truly empty text counts as empty; blanks are trimmed and then fail to parse,
        ' returning False.
        If text = "" Then Return emptyOk
        Dim d As DateTime
        ' Each format must match the whole trimmed text, in the invariant culture; value changes
        ' only when one matches.
        If Not DateTime.TryParseExact(text.Trim, formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then Return False
        value = New OracleDateTime(d)
        Return True
    End Function

    Public Function OraParseNumber(ByVal text As String, ByRef value As OracleNumber, ByVal emptyOk As Boolean) As Boolean
        If text = "" Then Return emptyOk
        Dim d As Decimal
        ' Float accepts a sign, a "." decimal point and an exponent, so "1.5E3" gives 1500, while
        ' a thousands separator as in "1,000" makes the parse fail.
        If Not Decimal.TryParse(text.Trim, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, d) Then Return False
        value = New OracleNumber(d)
        Return True
    End Function
End Module

Imports System.Data
Imports System.Data.OracleClient
Imports Microsoft.Win32

Friend Module RegFnc

    Private Const keyPath As String = "SOFTWARE\\" & _
                                      "GarsaNix\\" & _
                                      "Select Fast\\"

    Public Const REGISTRY_INTEGER_NULL As Integer = -1

    ''' <summary>
    ''' Reads the arguments from the stored value, or stores them when no value exists. If the base
    ''' key is absent, the arguments are left exactly as passed in.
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

        Path = CStr(cKey.GetValue(keyName, "0"))  ' int ou "0"
        If Path = "0" Then
            Path = BaseKeyP
            ' The first handle was opened read-only, so writing needs this writable reopen.
            cKey = Registry.CurrentUser.OpenSubKey(Path, True)
            cKey.SetValue(keyName, CStr(dett) + CStr(mett) + CStr(aett))
        Else
            ' The value is cut into three six-character fields and needs at least 18 characters.
            ' For example, "000001000002000003" gives 1, 2 and 3.
            dett = CInt(Path.Substring(0, 6))
            mett = CInt(Path.Substring(6, 6))
            aett = CInt(Path.Substring(12, 6))
        End If
    End Sub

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
        ' Nothing is deleted when the value is missing or "0", so calling this twice is harmless.
        If Path = "0" Then Exit Sub
        Path = BaseKeyP
        cKey = Registry.CurrentUser.OpenSubKey(Path, True)
        cKey.DeleteValue(keyName)
    End Sub

    ''' <summary>
    ''' Creating a key that already exists just opens it, so repeated calls keep stored values. The
    ''' readers below use their key without a Nothing check, so this must run first.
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

        frmPos.X = CInt(cKey.GetValue(frmLabel & "PosX", 0))
        frmPos.Y = CInt(cKey.GetValue(frmLabel & "PosY", 0))
        ' With nothing saved, the position is (0,0) and both sizes are -1, which no real size can
        ' be.
        frmSize.Width = CInt(cKey.GetValue(frmLabel & "SizX", -1))
        frmSize.Height = CInt(cKey.GetValue(frmLabel & "SizY", -1))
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
        ' Boolean preferences are stored as text and read back with CBool, so the stored strings
        ' must stay parseable as Boolean.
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
        Pref_qTimeout = CInt(cKey.GetValue("qTimeout", 1800))
        Pref_ShowPass = CBool(cKey.GetValue("ShowPass", False))
        ' Only 1 to 3 are accepted. Any other stored number falls back to 3.
        Pref_SavePass = CInt(cKey.GetValue("SavePass", 3))
        If (Pref_SavePass < 1 Or Pref_SavePass > 3) Then Pref_SavePass = 3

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
        ' Missing entries come back as Nothing, one slot per RecFile1..RecFile4.
        recFile(0) = CStr(cKey.GetValue("RecFile1", Nothing))
        recFile(1) = CStr(cKey.GetValue("RecFile2", Nothing))
        recFile(2) = CStr(cKey.GetValue("RecFile3", Nothing))
        recFile(3) = CStr(cKey.GetValue("RecFile4", Nothing))
        cKey.Close()
    End Sub

    Public Sub saveRecFiles()
        Dim cKey As RegistryKey = Registry.CurrentUser.OpenSubKey(keyPath & _
                                                                  "RecFiles", True)
        ' Slots holding Nothing are skipped, so the value already in the registry for that slot
        ' stays.
        If recFile(0) IsNot Nothing Then cKey.SetValue("RecFile1", recFile(0))
        If recFile(1) IsNot Nothing Then cKey.SetValue("RecFile2", recFile(1))
        If recFile(2) IsNot Nothing Then cKey.SetValue("RecFile3", recFile(2))
        If recFile(3) IsNot Nothing Then cKey.SetValue("RecFile4", recFile(3))
        cKey.Close()
    End Sub
End Module

Public Class ProOraType
    Public theOraType As OracleType
    Public Sub New(ByVal t As OracleType)
        theOraType = t
    End Sub

    ''' <summary>
    ''' Shared single instances. FromString hands back these same objects, so they can be compared
    ''' by reference.
    ''' </summary>
    Public Shared P_VARCHAR As New ProOraType(OracleType.VarChar)
    Public Shared P_CHAR As New ProOraType(OracleType.Char)
    Public Shared P_NVARCHAR As New ProOraType(OracleType.NVarChar)
    Public Shared P_NCHAR As New ProOraType(OracleType.NChar)
    Public Shared P_ROWID As New ProOraType(OracleType.RowId)
    Public Shared P_NUMBER As New ProOraType(OracleType.Number)
    Public Shared P_DATE As New ProOraType(OracleType.DateTime)
    Public Shared P_TIMESTAMP As New ProOraType(OracleType.Timestamp)

    Public Overloads Overrides Function ToString() As String
        ' DateTime is shown as "DATE". Other types use the upper-cased enum name, so VarChar
        ' becomes "VARCHAR".
        If theOraType = OracleType.DateTime Then
            Return "DATE"
        Else
            Return CType(theOraType, OracleType).ToString.ToUpper
        End If
    End Function

    ''' <summary>
    ''' Matches against ToString, so a name produced by ToString always maps back. Unknown text
    ''' returns Nothing.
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

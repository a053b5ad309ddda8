''' <summary>
''' Holds the installed license key and the trial end date. The day, month and year of that date are
''' each stored plus a fixed offset. They start as today plus 30 days and are handed to
''' RegFnc.GetFinFim on the first unlicensed check. SfaTcl validates a key and caches its name,
''' number and product code.
''' </summary>
Friend Module License
    ''' <summary>
    ''' Example: if today plus 30 days is the 15th of month 3, dett is 423115 and mett is 590403.
    ''' </summary>
    Private dett As Integer = InitDett()
    Private mett As Integer = InitMett()
    Private aett As Integer = InitAett()
    Private ln As String
    Private lc As Integer
    Private prd As String
    Private finfimToGet As Boolean = True
    Private Function InitDett() As Integer
        Dim td As Date = Today.AddDays(30)
        Return 423100 + td.Day
    End Function
    Private Function InitMett() As Integer
        Dim td As Date = Today.AddDays(30)
        Return 590400 + td.Month
    End Function
    Private Function InitAett() As Integer
        Dim td As Date = Today.AddDays(30)
        Return 350000 + td.Year
    End Function
    Private installedLicense As String = ""
    ''' <summary>
    ''' Check if expired.
    ''' </summary>
    ''' <param name="t">Today date</param>
    ''' <returns>0=expired, 1=not expired, 2=licensed version</returns>
    ''' <remarks>0=expired, 1=not expired, 2=licensed version</remarks>
    Public Function checkH(ByVal t As Date) As Integer
        ' A valid installed key returns 2 and calls RegFnc.DelFinFim without consulting the trial
        ' date.
        If SfaTcl(installedLicense) Then
            RegFnc.DelFinFim()
            Return 2
        End If
        If finfimToGet Then
            RegFnc.GetFinFim(dett, mett, aett)
            finfimToGet = False
        End If
        ' Compares year, then month, then day. With an end date of 15/3, a check on 16/3 of that
        ' year returns 0 and one on 15/3 returns 1.
        If t.Year > aett - 350000 Then Return 0
        If t.Year = aett - 350000 Then
            If t.Month > mett - 590400 Then Return 0
            If t.Month = mett - 590400 Then
                If t.Day > dett - 423100 Then
                    Return 0
                Else
                    Return 1
                End If
            End If
            Return 1
        End If
        Return 1
    End Function
    Public Function SfaTcl(ByVal l As String) As Boolean
        ' Every call overwrites the cached name, number and product code, so GetLN and GetLC
        ' reflect the last key checked.
        If l.Length <> 54 Then Return False
        Dim OK As Boolean = FrasbTcl(l, ln, lc, prd)
        OK = OK And prd = "SFA"
        Return OK
    End Function
    Public Function GetLN() As String
        Return ln
    End Function
    Public Function GetLC() As String
        Return lc.ToString()
    End Function
    Public Sub SetLicense(ByVal l As String)
        ' An invalid key leaves the previously installed key unchanged.
        If SfaTcl(l) Then
            installedLicense = l
        End If
    End Sub
    Public Sub UnsetLicense()
        installedLicense = ""
    End Sub
    Public Function GetInstalledLicense() As String
        Return installedLicense
    End Function
End Module

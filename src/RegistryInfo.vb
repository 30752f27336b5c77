''' <summary>
''' Stores and reads a user name, a license key and a first-use date as string values under one
''' HKEY_CURRENT_USER subkey, and checks the form of a six-character license key. The subkey path is
''' fixed at construction as cstTermEditRegistryPath followed by the constructor argument, and every
''' registry method uses that same path. Each registry method opens the key, throws if it does not
''' exist (it never creates it), reads or writes one value, and closes it. UserName and License call
''' RestoreUserName and RestoreLicenseKey, so they throw in the same cases. RestoreDate writes
''' today's date the first time it finds the value empty, so later calls return that stored date.
''' </summary>
Public Class RegistryInfo

#Region "定数"
    ''' <summary>
    ''' The trailing backslash makes the constructor argument a child key name, so New("x") gives
    ''' the path cstTermEditRegistryPath &amp; "x".
    ''' </summary>
    Private Const cstTermEditRegistryPath = "SOFTWARE\telriNia\TermEdit\"
    Private Const cstTermViewRegistryPath = "SOFTWARE\telriNia\TermView\"

    ''' <summary>
    ''' These are value names inside the opened key; only RegUserName, RegUserLicense and RegDate
    ''' are read or written here.
    ''' </summary>
    Private Const RegUser = "User"
    Private Const RegUserName = "User Name"
    Private Const RegUserLicense = "License Key"
    Private Const RegDate = "Date"
#End Region

#Region "property"
    Public ReadOnly Property XTSM() As Boolean
        Get
            Return (True)
        End Get
    End Property

    Public ReadOnly Property UserName() As String
        Get
            Dim RegApp As String, esp As String
            RegApp = "telriNia"
            esp = RestoreUserName(RegApp)
            Return esp
        End Get
    End Property
    Public ReadOnly Property License() As String
        Get
            Dim Regapp As String, esp As String
            Regapp = "telriNia"
            esp = RestoreLicenseKey(Regapp)
            Return esp
        End Get
    End Property
#End Region

#Region "member variables"
    ''' <summary>
    ''' Relative to HKEY_CURRENT_USER and set once in the constructor; the registry methods read it
    ''' and none of them change it.
    ''' </summary>
    Private m_RegistryKey As String
#End Region

#Region "constructor / destructor"
    Public Sub New(ByVal v As String)
        m_RegistryKey = cstTermEditRegistryPath + v
    End Sub
#End Region

#Region "public methods"

    ' **********************************************************************
    '   機能                名前の保存 (レジストリに保存)
    '   第一引数            RegApp    　アプリまたはサブキー
    '   第二引数            uname       ユーザー名
    '   戻り値              特になし
    '   機能説明            Public  
    '   備考                レジストリにユーザー名を保存する
    ' **********************************************************************
    Public Sub SaveUserName(ByVal RegApp As String, ByVal uname As String)
        Dim hKey As Microsoft.Win32.RegistryKey

        ' The second argument True opens the key writable, which SetValue needs. OpenSubKey
        ' returns Nothing when the key is absent, and nothing here creates it, so it must exist
        ' beforehand.
        hKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(m_RegistryKey, True)
        If hKey Is Nothing Then
            Throw New System.Exception("レジストリキーが作成されていません。TermEditをこのユーザーでインストールしてください。")
        End If

        ' SetValue with a String stores a string value and replaces any earlier one under the same
        ' name.
        hKey.SetValue(RegUserName, uname)
        hKey.Close()

    End Sub

    ' **********************************************************************
    '   機能                名前の復元 (レジストリから復元)
    '   第一引数            RegApp　アプリまたはサブキー
    '   戻り値              ユーザー名
    '   機能説明            Public  
    '   備考                レジストリからユーザー名を復元する
    ' **********************************************************************
    Public Function RestoreUserName(ByVal RegApp As String) As String
        Dim uname As String
        Dim hKey As Microsoft.Win32.RegistryKey

        ' Opened read-only because this method only reads.
        hKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(m_RegistryKey, False)
        If hKey Is Nothing Then
            Throw New System.Exception("レジストリキーが作成されていません。TermEditをこのユーザーでインストールしてください。")
        End If

        uname = hKey.GetValue(RegUserName).ToString()
        hKey.Close()
        Return uname
    End Function

    ' **********************************************************************
    '   機能                LicenseKeyの保存 (レジストリに保存)
    '   第一引数            RegApp    　アプリまたはサブキー
    '   第二引数            Licenseキー 
    '   戻り値              特になし
    '   機能説明            Public  
    '   備考                レジストリにLicenseキーを保存する
    ' **********************************************************************
    Public Sub SaveLicenseKey(ByVal RegApp As String, ByVal License As String)
        Dim hKey As Microsoft.Win32.RegistryKey

        hKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(m_RegistryKey, True)
        If hKey Is Nothing Then
            Throw New System.Exception("レジストリキーが作成されていません。TermEditをこのユーザーでインストールしてください。")
        End If

        hKey.SetValue(RegUserLicense, License)
        hKey.Close()

    End Sub

    ' **********************************************************************
    '   機能                License Keyの復元 (レジストリから復元)
    '   第一引数            RegApp　アプリまたはサブキー
    '   戻り値              license key
    '   機能説明            Public  
    '   備考                レジストリからLicenseキーを復元する
    ' **********************************************************************
    Public Function RestoreLicenseKey(ByRef RegApp As String) As String
        Dim License As String
        Dim hKey As Microsoft.Win32.RegistryKey

        hKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(m_RegistryKey, False)
        If hKey Is Nothing Then
            Throw New System.Exception("レジストリキーが作成されていません。TermEditをこのユーザーでインストールしてください。")
        End If

        License = hKey.GetValue(RegUserLicense).ToString()
        hKey.Close()
        Return License
    End Function

    Public Function RestoreDate(ByVal RegApp As String) As String
        Dim sdate As String
        Dim dtToday As Date
        Dim hKey As Microsoft.Win32.RegistryKey

        ' Opened writable, unlike the other restore methods, because an empty date is filled in
        ' below.
        hKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(m_RegistryKey, True)
        If hKey Is Nothing Then
            Throw New System.Exception("レジストリキーが作成されていません。TermEditをこのユーザーでインストールしてください。")
        End If

        sdate = hKey.GetValue(RegDate).ToString()
        ' An empty stored value marks the first call. Today's date is written back, so every later
        ' call returns this first-use date rather than the current date.
        If sdate = "" Then
            'レジストリにはキーが必ずある。キーにデータがないためここに来る
            dtToday = Today()
            sdate = cFromDate(dtToday)
            hKey.SetValue(RegDate, sdate)
        End If
        hKey.Close()
        ' The stored string is passed through cToDate and then CStr before it is returned, so
        ' callers get a string form, not a Date.
        Return (CStr(cToDate(sdate)))
    End Function

    ''' <summary>
    ''' Returns True only for a key of exactly six characters. Characters 1, 2 and 4 must each
    ''' appear in a different 36-character lookup string. Characters 0, 3 and 5 must be digits. The
    ''' three table values picked by those lookups must sum to the number built from the digits.
    ''' </summary>
    Public Function gCheckLicense(ByVal lkey As String) As Boolean
        ' AuL(36) has indexes 0 to 36, but only 0 to 35 are filled. InStr positions run from 1 to
        ' 36, so AL - 1 always falls within the filled part.
        Dim i As Integer, AuL(36) As Short, ch(6) As String, ret As Boolean
        Dim AL0 As Short, AL1 As Short, AL2 As Short

        AuL(0) = 56
        AuL(1) = 31
        AuL(2) = 63
        AuL(3) = 71
        AuL(4) = 24
        AuL(5) = 39
        AuL(6) = 29
        AuL(7) = 65
        AuL(8) = 83
        AuL(9) = 18
        AuL(10) = 78
        AuL(11) = 19
        AuL(12) = 46
        AuL(13) = 55
        AuL(14) = 30
        AuL(15) = 66
        AuL(16) = 13
        AuL(17) = 90
        AuL(18) = 47
        AuL(19) = 81
        AuL(20) = 22
        AuL(21) = 76
        AuL(22) = 67
        AuL(23) = 92
        AuL(24) = 38
        AuL(25) = 88
        AuL(26) = 42
        AuL(27) = 79
        AuL(28) = 95
        AuL(29) = 59
        AuL(30) = 28
        AuL(31) = 64
        AuL(32) = 77
        AuL(33) = 16
        AuL(34) = 51
        AuL(35) = 32

        ret = False
        ' Any other length, including the empty string, skips every test and returns False.
        If lkey.Length = 6 Then
            For i = 0 To 5
                ch(i) = lkey.Chars(i)
            Next
            ' InStr is 1-based, returns 0 when the character is missing, and compares without case
            ' through CompareMethod.Text. A miss at any of the three lookups leaves ret False.
            AL0 = InStr(1, "3paube5c0x6jdfqorgi47kylmw1n9sthvz28", ch(1), CompareMethod.Text)
            If AL0 <> 0 Then
                AL1 = InStr(1, "ylmorwu3p9stzhva2be58c0x6jdfqgi47k1n", ch(2), CompareMethod.Text)
                If AL1 <> 0 Then
                    AL2 = InStr(1, "ulbxz6jdmwe5c03pagfn9s8qori47ky1thv2", ch(4), CompareMethod.Text)
                    If AL2 <> 0 Then
                        Dim ckey As Short = AuL(AL0 - 1) + AuL(AL1 - 1) + AuL(AL2 - 1)
                        If IsNumeric(ch(0)) And IsNumeric(ch(3)) And IsNumeric(ch(5)) Then
                            ' The digits are weighted out of order: index 3 gives hundreds, index
                            ' 0 tens and index 5 units. For example, digits 4, 7 and 2 at indexes
                            ' 0, 3 and 5 give 40 + 700 + 2 = 742.
                            Dim skey As Short = CShort(Val(ch(0)) * 10 + Val(ch(3)) * 100 + Val(ch(5)))
                            If ckey = skey Then
                                ret = True
                            End If
                        End If
                    End If
                End If
            End If
        End If

        Return ret
    End Function
#End Region
End Class

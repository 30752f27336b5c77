Imports System.IO
Imports Microsoft.Win32

''' <summary>
''' Logger holds record errors between gLogReady and gCloseLog and writes them to a file beside the
''' imported one.
''' </summary>
Public Class LoggerTest

    <Fact>
    Public Sub LogWritesHeadingsAndRecords()
        Dim p As String = TempPath("import.csv")
        Dim log As New Logger
        ' gLogReady takes the path of the imported file and returns 0; the log uses the same name
        ' with a .log extension, as the second heading line shows.
        Assert.Equal(0, log.gLogReady(p))
        ' The first argument is a string of error flags, and each set flag adds one description to
        ' the record's line; a record with an empty word gets a short line with no word fields.
        log.gPutLog("01010", 3, "word", "訳語")
        log.gPutLog("1", 4, "", "")
        ' An original word longer than 30 characters is cut to 30 and followed by "...": 31
        ' letters become 30 letters and the dots.
        log.gPutLog("00001", 5, New String("a"c, 31), "訳")
        ' gCloseLog shows one message box after writing the log, so the helper answers it to keep
        ' the test from blocking.
        Using box As New MessageBoxAnswer()
            log.gCloseLog()
            Assert.Equal({"ログファイルの出力"}, box.Captions)
        End Using
        Assert.Equal({">>>次のレコードにエラーがありました。エラーの項目はデフォルトの値に変えて登録します。",
                      ">>>なお、このログは" & TempPath("import.log") & "に作成します。",
                      "",
                      "***レコード＃=3 【エラー内容】品詞が不正/優先度が不正 【原語】word 【訳語】訳語",
                      "***レコード＃=4 /原語が未登録",
                      "***レコード＃=5 【エラー内容】意味素性が不正 【原語】" & New String("a"c, 30) & "... 【訳語】訳"},
                     File.ReadAllLines(TempPath("import.log")))

        ' A logger that gets no records between ready and close leaves no log file, even though
        ' the earlier logger wrote one at the same path.
        Dim clean As New Logger
        Assert.Equal(0, clean.gLogReady(p))
        clean.gCloseLog()
        Assert.False(File.Exists(TempPath("import.log")))
    End Sub
End Class

''' <summary>
''' Works on a real key under HKEY_CURRENT_USER that the constructor makes and Dispose deletes;
''' xUnit builds a new instance for each test, so every test starts with a fresh key.
''' </summary>
Public Class RegistryInfoTest
    Implements IDisposable

    Private Const Installed As String = "SOFTWARE\telriNia\TermEdit\test"

    Public Sub New()
        ' As TermEdit's installer makes it: the key with an empty first-use date.
        Using key As RegistryKey = Registry.CurrentUser.CreateSubKey(Installed)
            key.SetValue("Date", "")
        End Using
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Passing False stops DeleteSubKeyTree from throwing when the key is already gone.
        Registry.CurrentUser.DeleteSubKeyTree(Installed, False)
    End Sub

    <Fact>
    Public Sub SavesAndRestoresTheUser()
        ' The constructor argument selects the subkey, so "test" reaches the key the constructor
        ' made.
        Dim reg As New RegistryInfo("test")
        reg.SaveUserName("telriNia", "山田太郎")
        Assert.Equal("山田太郎", reg.RestoreUserName("telriNia"))
        Assert.Equal("山田太郎", reg.UserName)
        reg.SaveLicenseKey("telriNia", "not-a-key")
        Assert.Equal("not-a-key", reg.RestoreLicenseKey("telriNia"))
        Assert.Equal("not-a-key", reg.License)
    End Sub

    <Fact>
    Public Sub FirstUseDateIsStoredOnceAndKept()
        Dim reg As New RegistryInfo("test")
        ' The first read finds the empty Date value, stores today in cFromDate's format and
        ' returns today as text; a date already stored is returned unchanged, not replaced.
        Assert.Equal(CStr(Today), reg.RestoreDate("telriNia"))
        Using key As RegistryKey = Registry.CurrentUser.OpenSubKey(Installed, True)
            Assert.Equal(cFromDate(Today), key.GetValue("Date"))
            key.SetValue("Date", "2020/1/2")
        End Using
        Assert.Equal(CStr(New Date(2020, 1, 2)), reg.RestoreDate("telriNia"))
    End Sub

    <Fact>
    Public Sub EveryMethodThrowsWithoutTheInstalledKey()
        ' Without the key the installer makes, every method throws instead of creating it.
        Dim reg As New RegistryInfo("not-installed")
        Assert.ThrowsAny(Of Exception)(Sub() reg.SaveUserName("telriNia", "x"))
        Assert.ThrowsAny(Of Exception)(Function() reg.RestoreUserName("telriNia"))
        Assert.ThrowsAny(Of Exception)(Sub() reg.SaveLicenseKey("telriNia", "x"))
        Assert.ThrowsAny(Of Exception)(Function() reg.RestoreLicenseKey("telriNia"))
        Assert.ThrowsAny(Of Exception)(Function() reg.RestoreDate("telriNia"))
    End Sub

    <Fact>
    Public Sub LicenseCheckRefusesMalformedKeys()
        Dim reg As New RegistryInfo("test")
        ' gCheckLicense returns False, without throwing, for the empty string and for each
        ' malformed key here.
        Assert.False(reg.gCheckLicense(""))
        Assert.False(reg.gCheckLicense("1234567"))
        Assert.False(reg.gCheckLicense("a3pau5"))
        Assert.False(reg.gCheckLicense("1!!2!3"))
        ' Letters and digits in their places, but no check sum reaches 0.
        Assert.False(reg.gCheckLicense("0aa0a0"))
    End Sub
End Class

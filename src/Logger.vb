' Writes error messages for bad records to a log file named after an input path, then on close
' either shows the log in the Windows editor or deletes it if nothing was written. Calls must run
' gLogReady first, then gPutLog once per bad record, then gCloseLog; the three share the file
' number, the file name and the count of records written.
Option Strict Off
Option Explicit On
Public Class Logger

    Private LogFileNumber As Integer        ' ログファイルのバッファー番号
    Private LogFileName As String           ' ログファイル名
    Private LogCount As Integer             ' ログ件数

    Public Function gLogReady(ByVal path As String) As Integer
        ' エラーリストファイル　オープンサブルーチン

        Try
            LogFileNumber = FreeFile()

            LogFileName = cOmitExpansion(path) & ".log"
            If Dir(LogFileName) <> "" Then Kill(LogFileName)
            FileOpen(LogFileNumber, LogFileName, OpenMode.Output)

            LogCount = 0
            ' Returns 0 on success and -1 after a message box, so callers can tell whether logging
            ' is usable.
            gLogReady = 0

        Catch ex As Exception
            MsgBox("ログファイルが作成できませんでした。" & Chr(13) & _
                    "エラー番号：" & Str(Err.Number) & "   " & Err.Description)

            gLogReady = -1
        End Try
    End Function

    Public Sub gCloseLog()
        ' エラーログファイル　クローズサブルーチン

        Dim ExecNotepad As String
        Dim ExecNotePad0 As String

        ExecNotepad = "C:\Windows\Notepad.exe " & LogFileName
        ExecNotePad0 = "C:\WINNT\Notepad.exe " & LogFileName

        ' Closing first flushes the written lines and releases the file before it is opened in the
        ' editor or deleted.
        FileClose(LogFileNumber)

        If LogCount > 0 Then
            ' エラーが見つかった場合

            Try
                ' Tries the editor under C:\Windows first, then under C:\WINNT; only if both
                ' launches throw is the log path shown in a message box instead.
                Shell(ExecNotepad, AppWinStyle.NormalFocus)
            Catch ex As Exception
                Try
                    Shell(ExecNotePad0, AppWinStyle.NormalFocus)
                Catch ex0 As Exception
                    MsgBox("発見されたエラーは次のログファイルに書き込まれています。" & Chr(13) & Chr(13) _
                        & LogFileName, , "ログファイルの出力")
                End Try
            End Try

        Else
            ' エラーが無かった場合・・・ログファイルを削除する
            Kill(LogFileName)

        End If

    End Sub

    Public Sub gPutLog(ByVal er As String, ByVal nm As Integer, ByVal Ew As String, ByVal jw As String)
        ' エラーリストファイル　プット・ルーチン

        Dim buf As String
        Dim mEmsg, mEw, mJw As String

        buf = ""
        If LogCount = 0 Then
            ' 初回のエラー出力時に見出し行をプットする
            buf = ">>>次のレコードにエラーがありました。エラーの項目はデフォルトの値に変えて登録します。"
            PrintLine(LogFileNumber, buf)
            buf = ">>>なお、このログは" & LogFileName & "に作成します。"
            PrintLine(LogFileNumber, buf)
            buf = ""
            PrintLine(LogFileNumber, buf)

        End If

        ' er is a flag string. A 1 in position 1 gives only the unregistered-word message.
        ' Otherwise each 1 in positions 2 to 5 adds a message; for example, 01010 adds the
        ' part-of-speech and priority messages.
        If Mid(er, 1, 1) = "1" Then
            buf = "/原語が未登録"
            mEmsg = "***レコード＃=" & CStr(nm) & " " & buf
        Else
            If Mid(er, 2, 1) = "1" Then buf = "/品詞が不正"
            If Mid(er, 3, 1) = "1" Then buf = buf & "/文型が不正"
            If Mid(er, 4, 1) = "1" Then buf = buf & "/優先度が不正"
            If Mid(er, 5, 1) = "1" Then buf = buf & "/意味素性が不正"

            ' Every message starts with a slash, so dropping the first character leaves the
            ' messages joined by single slashes.
            buf = "【エラー内容】" + Mid(buf, 2, Len(buf) - 1)
            If Len(Ew) > 30 Then
                mEw = "【原語】" + Mid(Ew, 1, 30) + "..."
            Else
                mEw = "【原語】" + Ew
            End If

            If Len(jw) > 30 Then
                mJw = "【訳語】" + Mid(jw, 1, 30) + "..."
            Else
                mJw = "【訳語】" + jw
            End If

            mEmsg = "***レコード＃=" & CStr(nm) & " " & buf & " " & mEw & " " & mJw

        End If

        PrintLine(LogFileNumber, mEmsg)

        LogCount = LogCount + 1          ' エラー件数更新

    End Sub
End Class

Imports System.Text
Imports System.IO
Public Class clsFile
    Private Const mstrClassName As String = "Cls_File"
    Private Const mnBufSize As Integer = 256
    ''' <summary>
    ''' Returned by the two-argument GetStr when the key is missing. Callers can compare the result
    ''' with ErrString.
    ''' </summary>
    Private Const mstrErrString As String = "GET_ERROR"
    Private Const mstrErrNum As String = "0"

    'API関数この２つは必須です
    Declare Auto Function GetPrivateProfileString Lib "kernel32.dll" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As System.Text.StringBuilder, ByVal nSize As Integer, ByVal lpFileName As String) As Integer
    ''' <summary>
    ''' Declared without Auto, so strings are passed as ANSI, while GetPrivateProfileString uses
    ''' Auto.
    ''' </summary>
    Declare Function WritePrivateProfileString Lib "kernel32.dll" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Integer


    ''INIファイル
    Private mstrFilePath As String          'INIファイルパス
    Private mstrFileName As String          'INIファイル名



    Public ReadOnly Property FilePath() As String '読み込み専用
        Get
            Return mstrFilePath
        End Get

    End Property
    Public Property FileName() As String
        Get
            Return mstrFileName
        End Get
        Set(ByVal value As String)
            ' Stored with a leading backslash, so setting "a.ini" makes the getter return
            ' "\a.ini".
            mstrFileName = "\" & value
        End Set
    End Property
    Public WriteOnly Property FileDirectory() As String '書き込み専用
        Set(ByVal Value As String)
            ' Appends a backslash, and FileName prepends one, so the joined path carries two.
            mstrFilePath = Value + "\"
        End Set
    End Property
    Public ReadOnly Property ErrString() As String
        Get
            Return mstrErrString
        End Get
    End Property
    Public Enum OSVersionKind
        os_xp
        os_vista
        os_seven
    End Enum
    ''' <summary>
    ''' Stays os_xp, the first enum member, until SetIniFilePath assigns it.
    ''' </summary>
    Private os_ver As OSVersionKind
    Public ReadOnly Property OSVersion As OSVersionKind
        Get
            Return os_ver
        End Get
    End Property

    ''' <summary>
    ''' Only SetIniFilePath writes this. The read helpers report through their errormessage argument
    ''' instead.
    ''' </summary>
    Private last_errormessage As String
    Public Property LastErrorMessage() As String
        Set(ByVal Value As String)
            last_errormessage = Value
        End Set
        Get
            Return last_errormessage
        End Get
    End Property
    ''--------------------------
    '' 関数名:GetStr
    '' 機能　:INIファイルから1行読み込む関数の呼び出し
    '' 引数　:in:strSection - INIセクション名(必須）
    ''　　　　in:strKey - INIのキー（必須)
    '' 戻り値:文字列
    '' 機能説明:
    ''--------------------------
    Public Function GetStr(ByVal strSection As String, ByVal strKey As String) As String
        '引数が3個の場合（例外）
        Return GetStr(strSection, strKey, mstrErrString)
    End Function

    ''--------------------------
    '' 関数名:GetStr
    '' 機能　:INIファイルから1行読み込む関数
    '' 引数　:in:strSection - INIセクション名(必須）
    ''　　　　in:strKey - INIのキー（必須)
    '' 　　　　in:defaultVal - デフォルトの場合の値
    ''戻り値:文字列
    '' 機能説明:
    '' 　　　　InIファイルに値が存在しない時はデフォルト値を使用
    ''--------------------------
    Public Function GetStr(ByVal strSection As String, _
    ByVal strKey As String, _
    ByVal defaultVal As String) As String


        Dim sb As System.Text.StringBuilder

        'API関数
        sb = New StringBuilder
        ' Values longer than the buffer are truncated by GetPrivateProfileString.
        sb.Capacity = mnBufSize
        ' The return count is ignored. A missing key or file yields defaultVal.
        GetPrivateProfileString(strSection, strKey, defaultVal, sb, sb.Capacity, mstrFilePath & mstrFileName)
        Return sb.ToString()

    End Function

    ''--------------------------
    '' 関数名:GetInt
    '' 機能　:INIファイルから1行読み込む関数の呼び出し
    '' 引数　:in:strSection - INIセクション名(必須）
    ''　　　　in:strKey - INIのキー（必須)
    '' 戻り値:整数型
    '' 機能説明:
    ''--------------------------
    Public Function GetInt(ByVal strSection As String, _
    ByVal strKey As String) As Integer

        Return GetInt(strSection, strKey, 0)

    End Function

    ''--------------------------
    '' 関数名:GetInt
    '' 機能　:INIファイルから1行読み込む関数
    '' 引数　:in:strSection - INIセクション名(必須）
    ''　　　　in:strKey - INIのキー（必須)
    '' 　　　　in:defaultVal - デフォルトの場合の値
    '' 戻り値:整数型
    '' 機能説明:
    '' 　　　　InIファイルに値が存在しない時はデフォルト値を使用
    ''--------------------------
    Public Function GetInt(ByVal strSection As String, _
        ByVal strKey As String, _
        ByVal defaultVal As Integer) As Integer

        Dim sb As System.Text.StringBuilder
        Dim n As Integer = 0

        'API関数
        sb = New StringBuilder
        sb.Capacity = mnBufSize
        ' The default goes in as text, so a missing key parses back to defaultVal.
        GetPrivateProfileString(strSection, strKey, defaultVal.ToString, sb, sb.Capacity, mstrFilePath & mstrFileName)

        ' Text that does not parse, such as "abc" or "", also gives defaultVal.
        If Not Integer.TryParse(sb.ToString, n) Then n = defaultVal
        Return n

    End Function

    ''--------------------------
    '' 関数名:GetDbl
    '' 機能　:INIファイルから1行読み込む関数の呼び出し
    '' 引数　:in:strSection - INIセクション名(必須）
    ''　　　　in:strKey - INIのキー（必須)
    '' 戻り値:倍精度浮動小数点数型
    '' 機能説明:
    ''--------------------------
    Public Function GetDbl(ByVal strSection As String, _
    ByVal strKey As String) As Double

        Return GetDbl(strSection, strKey, 0)

    End Function

    ''--------------------------
    '' 関数名:GetDbl
    '' 機能　:INIファイルから1行読み込む関数
    '' 引数　:in:strSection - INIセクション名(必須）
    ''　　　　in:strKey - INIのキー（必須)
    '' 　　　　in:defaultVal - デフォルトの場合の値
    '' 戻り値:倍精度浮動小数点数型
    '' 機能説明:
    '' 　　　　InIファイルに値が存在しない時はデフォルト値を使用
    ''--------------------------
    Public Function GetDbl(ByVal strSection As String, _
        ByVal strKey As String, _
        ByVal defaultVal As Double) As Double

        Dim sb As System.Text.StringBuilder
        Dim n As Double = 0
        'API関数
        sb = New StringBuilder
        sb.Capacity = mnBufSize
        GetPrivateProfileString(strSection, strKey, defaultVal.ToString, sb, sb.Capacity, mstrFilePath & mstrFileName)

        ' Uses the current culture's decimal separator, as SetDbl does. Text that does not parse,
        ' such as "" or a file written under a different separator, gives defaultVal.
        If Not Double.TryParse(sb.ToString, n) Then n = defaultVal
        Return n

    End Function

    ''--------------------------
    '' 関数名:GetBool
    '' 機能　:INIファイルから1行読み込む関数
    '' 引数　:in:strSection - INIセクション名(必須）
    ''　　　　in:strKey - INIのキー（必須)
    '' 　　　　in:defaultflag - デフォルトの場合の値
    '' 戻り値:ブール型
    '' 機能説明:
    '' 　　　　InIファイルに値が存在しない時はデフォルト値を使用
    ''--------------------------
    Public Function GetBool(ByVal strSection As String, _
        ByVal strKey As String, _
        ByVal defaultflag As Boolean) As Boolean
        Dim sb As System.Text.StringBuilder
        Dim deftmp As String

        'API関数
        sb = New StringBuilder
        sb.Capacity = mnBufSize

        If defaultflag Then
            deftmp = "1"
        Else
            deftmp = "0"
        End If

        GetPrivateProfileString(strSection, strKey, deftmp, sb, sb.Capacity, mstrFilePath & mstrFileName)

        ' "0" and "false" in any case give False and an empty value gives defaultflag. Any other
        ' text, such as "no", gives True.
        If sb.ToString = "" Then Return defaultflag
        If sb.ToString = "0" OrElse String.Equals(sb.ToString, "false", StringComparison.OrdinalIgnoreCase) Then
            Return False
        Else
            Return True

        End If

    End Function


    ''--------------------------
    '' 関数名:SetStr
    '' 機能　:INIファイルへ1行書き込む関数（文字列)
    '' 引数　:in:strSection - INIセクション名(必須）
    ''　　　　in:strKey - INIのキー（必須)
    ''    in:strValue - 書き込む値（必須）
    '' 戻り値: True/False
    '' 機能説明:指定のセクションへ指定のKeyの値を書き込む
    ''--------------------------
    Public Function SetStr(ByVal strSection As String, _
        ByVal strKey As String, _
        ByVal strValue As String) As Boolean



        '　API関数
        Return CBool(WritePrivateProfileString(strSection, strKey, strValue, mstrFilePath & mstrFileName))

    End Function
    ''--------------------------
    '' 関数名:SetInt
    '' 機能　:INIファイルへ1行書き込む関数（整数データ）
    '' 引数　:in:strSection - INIセクション名(必須）
    ''　　　　in:strKey - INIのキー（必須)
    ''    in:nValue - 書き込む値（必須）
    '' 戻り値: True/False
    '' 機能説明:指定のセクションへ指定のKeyの値を書き込む
    ''--------------------------
    Public Function SetInt(ByVal strSection As String, _
        ByVal strKey As String, _
        ByVal nValue As Integer) As Boolean



        Return CBool(WritePrivateProfileString(strSection, strKey, nValue.ToString(), mstrFilePath & mstrFileName))

    End Function
    ''--------------------------
    '' 関数名:SetDbl
    '' 機能　:INIファイルへ1行書き込む関数（倍精度浮動小数点データ）
    '' 引数　:in:strSection - INIセクション名(必須）
    ''　　　　in:strKey - INIのキー（必須)
    ''    in:dValue - 書き込む値（必須）
    '' 戻り値: True/False
    '' 機能説明:指定のセクションへ指定のKeyの値を書き込む
    ''--------------------------
    Public Function SetDbl(ByVal strSection As String, _
        ByVal strKey As String, _
        ByVal dValue As Double) As Boolean


        '　API関数
        Return CBool(WritePrivateProfileString(strSection, strKey, dValue.ToString(), mstrFilePath & mstrFileName))

    End Function
    ''--------------------------
    '' 関数名:SetBool
    '' 機能　:INIファイルへ1行書き込む関数（文字列)
    '' 引数　:in:strSection - INIセクション名(必須）
    ''　　　　in:strKey - INIのキー（必須)
    ''    in:flag - 書き込む値（必須）
    '' 戻り値: True/False
    '' 機能説明:指定のセクションへ指定のKeyの値を書き込む
    ''--------------------------
    Public Function SetBool(ByVal strSection As String, _
        ByVal strKey As String, _
        ByVal flag As Boolean) As Boolean



        Dim value As String

        If flag Then
            value = "1"
        Else
            value = "0"
        End If

        Return CBool(WritePrivateProfileString(strSection, strKey, value, mstrFilePath & mstrFileName))

    End Function

    ''' <summary>
    ''' On Windows, 6.2 and above and major 7 and above take the Vista/7 path under the roaming
    ''' application data folder. Another platform's version, such as a Linux kernel's under Mono,
    ''' reaches no branch that assigns Me.os_ver there, so the field keeps os_xp and the path is the
    ''' application directory.
    ''' </summary>
    Public Function SetIniFilePath() As Boolean
        '関数名:SetIniFilePath
        '機能:iniファイルの保存先フォルダを設定する(C:\Users\<user>\AppData\Roaming\<company>\<application>)
        '引数:なし
        '戻り値:true / false
        '機能説明:
        'ini保存先フォルダを生成する
        'システム関数を引数にコール

        Dim os_ver As System.OperatingSystem
        Try
            'OSのバージョン取得
            os_ver = Environment.OSVersion
            ' The local os_ver hides the field of the same name, so the field is written as
            ' Me.os_ver.
            Select Case os_ver.Version.Major
                Case Is <= 4 'この段階では手動返却 
                    last_errormessage = "サポート対象外のOSです。"
                    Return False

                Case 5
                    Select Case os_ver.Version.Minor
                        Case 1
                            '' xp
                            Me.os_ver = OSVersionKind.os_xp

                        Case Else
                            'XPサポート対象外
                            last_errormessage = "サポート対象外のOSです。"
                            Return False

                    End Select

                Case 6
                    Select Case os_ver.Version.Minor
                        Case 0
                            'プラットフォームは Vista または Windows Server 2008
                            Me.os_ver = OSVersionKind.os_vista

                        Case 1
                            'プラットフォームは Windows 7
                            Me.os_ver = OSVersionKind.os_seven

                        Case Else
                            'プラットフォームは Windows 8 以降
                            If os_ver.Platform = PlatformID.Win32NT Then Me.os_ver = OSVersionKind.os_seven

                    End Select

                Case Is >= 7
                    'プラットフォームは Windows 10 以降
                    If os_ver.Platform = PlatformID.Win32NT Then Me.os_ver = OSVersionKind.os_seven
            End Select

            Select Case Me.os_ver
                ' Both paths are set without a trailing backslash. FileName supplies the leading
                ' one.
                Case OSVersionKind.os_xp
                    'XPでは実行属性で動く，
                    '実行チェックをかけてもiniは上書きされる。アクセス許可は無い模様
                    '書き込みはXP対応機種においてはWindwosディレクトリにすると，その機種で動作していた正しい詳細設定データは上書きされない
                    'つまり，XP対応機種で全く動作しない事象を防ぐことが出来ない
                    'GetpathにてOK
                    mstrFilePath = My.Application.Info.DirectoryPath

                Case OSVersionKind.os_vista, OSVersionKind.os_seven
                    'Vista以降はAppData以下のフォルダが標準属性のままアクセス許可されている
                    'GetpathだとProgramFilesのため書き込み禁止エラーを起こす
                    '書き込み専用ファイルをProgramFiles以下に入れる階層まで書くとプロジェクトのプロパティで設定を流し込むのは無理だった
                    'ので，SystemAPIは使わず文字列加算にて一時データの保存場所はC:\Users\<user>\AppData\Roaming\<company>\<application>とする
                    mstrFilePath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData) + "\" + _
                        My.Application.Info.CompanyName + "\" + My.Application.Info.AssemblyName
                    ' Only the Vista/7 branch creates the folder. CreateDirectory also creates any
                    ' missing parent folders.
                    If Not Directory.Exists(mstrFilePath) Then
                        Directory.CreateDirectory(mstrFilePath)
                    End If
            End Select
            Return True

        Catch ex As Exception
            'エラー処理を記述(例外
            last_errormessage = ex.Message
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Skips empty fields and returns the first non-empty one. After 10001 empty fields in a row it
    ''' returns True with Str set to "".
    ''' </summary>
    Public Function ReadWithoutND(ByRef reader As System.IO.StreamReader, _
        ByRef Str As String, _
        ByRef errormessage As String) As Boolean
        '関数名:ReadWithoutND
        '機能:ND以外の文字列を取り出す
        '引数:in StreamReader
        '    :out ND以外の文字列
        '戻り値: true / false
        '詳細説明:
        '  引数のデータをさらして先頭のdelim以外の文字列を取り出す

        Dim count As Long
        Dim ret As Boolean
        Dim tmpstr As String = ""

        Try
            count = 0
            Do
                ret = File_Input(reader, tmpstr, errormessage)
                ' File_Input has already closed the reader and set errormessage when it returns
                ' False.
                If Not ret Then
                    Return False
                ElseIf tmpstr <> "" Then
                    Exit Do
                Else
                    count += 1
                    If count > 10000 Then
                        Exit Do
                    End If
                End If
            Loop

            Str = tmpstr
            Return True

        Catch ex As Exception
            Try
                reader.Close()
            Catch exError As Exception
            End Try
            errormessage = ex.Message
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Reads one field, ending at a comma, at CR followed by LF or at the end of the stream, and
    ''' returns at most 65536 characters. At end of stream with no characters read, Read returns -1,
    ''' Convert.ToChar throws, the reader is closed and False is returned.
    ''' </summary>
    Public Function File_Input(ByRef reader As System.IO.StreamReader, _
            ByRef str As String, _
            ByRef errormessage As String) As Boolean

        '関数名:File_Input()
        '機能:File_Input()
        '引数:なし
        '戻り値: true / false
        '機能説明:
        '   ファイル読み込み

        Try
            Dim ans_str As String = ""
            Dim rd_char As Char
            str = ""

            For cnt1 = 0 To 65535

                Dim flag As Boolean = False
                ' The end of the stream also ends a field that has characters.
                If reader.Peek() = -1 AndAlso ans_str <> "" Then Exit For
                rd_char = Convert.ToChar(reader.Read())
                If rd_char = "," Then
                    flag = True
                ElseIf rd_char = ControlChars.Cr AndAlso reader.Peek() = AscW(ControlChars.Lf) Then
                    ' A CR that no LF follows stays in the field.
                    reader.Read()
                    flag = True
                End If

                If flag Then
                    Exit For
                End If
                ans_str += rd_char

            Next
            str = ans_str
            Return True

        Catch ex As Exception
            Try
                reader.Close()
            Catch exError As Exception
            End Try
            errormessage = ex.Message
            Return False
        End Try

    End Function

End Class

' Entry point for a tool that changes the stored UI locale. Main builds a starter. start_main
' first fills the shared FormLang instance with captions, a language list and a message,
' translated for the locale currently held in TBProperty. If a WINWORD process is running, it
' shows that message. Otherwise it opens the form modally, and the form saves the new choice.
' setLangList must run before _mes1 is shown or the dialog opens, since it sets both.
Imports System.Runtime.InteropServices
Imports TBChangeUILang.FormLang

Public Class starter

    Private _mes1 As String = ""
    ''' <summary>
    ''' Created once with the starter. setLangList fills it before it is shown, and the form's
    ''' buttons only hide it.
    ''' </summary>
    Private _f As New FormLang

    <STAThread()> _
    Public Shared Sub Main()
        Try
            Dim ss As New starter
            ss.start_main()
        Catch ex As Exception
            ' Only exceptions that escape start_main reach here, such as ones raised in
            ' setLangList.
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub start_main()

        'フォームにリソース読込セット
        setLangList()

        Try
            '対象ユーザーが起動していたら終了
            If Me.checkWordExec() Then
                ' Filled by setLangList from the "adduser.msg1" key.
                MessageBox.Show(_mes1)
            Else
                'フォームは１回のみ呼び出し可能（Hideでしか隠せないようだ）
                _f.ShowDialog()
            End If
        Catch ex As Exception
            MessageBox.Show("Enable/Disable User : " + ex.Message)
        End Try

    End Sub

    '言語メソッド（簡易版）
    ' リソースを読み込みにセット
    ' コンボボックスをリソースから読込追加
    Public Sub setLangList()

        'プロパティからUILocaleを取得
        Dim up As New TalmeTix.TBProperty

        'xliffファイルからリソース読込
        Dim xt As New TelvaNia.XliffTranslator
        Dim fa As New TelvaNia.FileTranslationAgent
        xt.addTranslationAgent(fa)
        ' The translator reads the same stored locale the form later overwrites, so the captions
        ' follow the old setting until the next run.
        xt.setCurrentLocale(up.UILocale)

        'フォームに文字セット
        Me._f.Text = xt.GetTranslation("uilanguage")
        Me._f.Button_ok.Text = xt.GetTranslation("button_ok")
        Me._f.Button_cancel.Text = xt.GetTranslation("button_cancel")

        'コンボボックスに文字セット
        Me._f.ComboBox_lang.Items.Add(xt.GetTranslation("UIlang_list.en_US"))
        Me._f.ComboBox_lang.Items.Add(xt.GetTranslation("UIlang_list.ja_JP"))
        Me._f.ComboBox_lang.Items.Add(xt.GetTranslation("UIlang_list.de_DE"))
        Me._f.ComboBox_lang.Items.Add(xt.GetTranslation("UIlang_list.fr_FR"))
        Me._f.ComboBox_lang.Items.Add(xt.GetTranslation("UIlang_list.es_ES"))
        Me._f.ComboBox_lang.Items.Add(xt.GetTranslation("UIlang_list.it_IT"))
        Me._f.ComboBox_lang.Items.Add(xt.GetTranslation("UIlang_list.ko_KR"))
        Me._f.ComboBox_lang.Items.Add(xt.GetTranslation("UIlang_list.zh_CN"))
        Me._f.ComboBox_lang.Items.Add(xt.GetTranslation("UIlang_list.zh_TW"))
        Me._f.ComboBox_lang.Items.Add(xt.GetTranslation("UIlang_list.pt_BR"))

        'プロパティからリストアップされた言語を選択した状態にしてリストに表示
        For Each l_tmp As String In Me._f.ComboBox_lang.Items

            ' Selects the first item containing the stored locale at a position past its start. If
            ' none matches, the combo text stays empty and OK saves nothing.
            If l_tmp.LastIndexOf(up.UILocale) > 0 Then

                '言語が一致している場合

                Me._f.ComboBox_lang.Text = l_tmp
                Exit For

            End If
        Next


        'メッセージ１文字セット
        Me._mes1 = xt.GetTranslation("adduser.msg1")

    End Sub

    Private Function checkWordExec() As Boolean

        Try

            ' Word 起動中か確認する
            Dim processes As System.Diagnostics.Process()
            processes = System.Diagnostics.Process.GetProcessesByName("WINWORD")

            ' Any running process with this name counts, whoever started it. An exception is shown
            ' and treated as not running.
            If processes.Length > 0 Then

                ' 起動中のプロセスを取得できた場合

                Return True

            End If

        Catch ex As Exception

            MessageBox.Show(ex.Message)

        End Try

        Return False

    End Function

End Class

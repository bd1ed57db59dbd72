''' <summary>
''' Sets up the SKU follow-analysis settings screen when it is first shown, then gates it behind a
''' password dialog. The Shown handler initialises the header and function-key panels, enables F1,
''' F3 and F12, and draws the panel before it runs the password check, so the form is already
''' visible when the dialog appears. F1–F12 key presses become panel numbers and come back through
''' the panel's cntFkey_Down event, where only F1 acts, by closing the form.
''' </summary>
Public Class FrmSK5104_設定

    ''' <summary>
    ''' Indexed by function-key number 1 to 24; the Shown loop copies the panel's enable flags into
    ''' it and leaves element 0 unset.
    ''' </summary>
    Dim Fkey(24) As Boolean                         'Fキー表示制御用

    Private Const F終了 = 1
    Private Const F中止 = 3
    Private Const F実行 = 12

    Private Sub FrmSK5104_設定_Shown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Shown

        Dim intCnt As Integer

        'ヘッダーパネルクラスの初期化処理
        '　共通の部分は内部で処理
        CntHP.mcntHP_Init()

        ''Ｆキーパネルクラスの初期化
        '　共通の部分は内部で処理
        CntFP.mcntFP_Init()

        ''ヘッダーパネルに名称を設定
        CntHP.mcntHP_NAME(0) = "SKUﾌｫﾛｰ分析 設定"

        ''ヘッダーパネル画面タイトル表示
        CntHP.mcntHP_Disp()

        ''Fkeyパネル処理
        CntFP.mcntFPintF_FUNC(0) = True

        'F1(終了)
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F1"
        CntFP.mcntFPstrB_NAME(F終了) = "終了"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black

        'F3(中止)
        CntFP.mcntFPintF_FUNC(F中止) = True
        CntFP.mcntFPstrL_NAME(F中止) = "F3"
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red

        'F12(実行)
        CntFP.mcntFPintF_FUNC(F実行) = True
        CntFP.mcntFPstrL_NAME(F実行) = "F12"
        CntFP.mcntFPstrB_NAME(F実行) = "実行"
        CntFP.mcntFPcolBColor(F実行) = Color.WhiteSmoke
        CntFP.mcntFPcolFColor(F実行) = Color.DarkGreen

        'Ｆキーの表示
        For intCnt = 1 To 24
            Me.Fkey(intCnt) = CntFP.mcntFPintF_FUNC(intCnt)
        Next intCnt

        'Ｆキー用パネルの表示
        CntFP.cntsubFP_Disp(1)

        'パスワードチェック⇒処理開始

        sub処理開始()

    End Sub

    Private Sub FrmSK5104_設定_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If e.KeyCode >= System.Windows.Forms.Keys.F1 And e.KeyCode <= System.Windows.Forms.Keys.F12 Then
            ' Keys.F1 to Keys.F12 are consecutive values, so subtracting F1 and adding 1 gives the
            ' panel number, e.g. F12 becomes 12, which matches F実行.
            Call CntFP.cntFkey_Down_Chk(e.KeyCode - System.Windows.Forms.Keys.F1 + 1)
        End If

    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        '**************************************************************
        '       処理名称:FKEYコントロールイベント
        '       処理説明:指定されたﾌｧﾝｸｼｮﾝｷｰが押されたときに発生。
        '**************************************************************

        Select Case e
            Case F終了
                ' F3 and F12 are registered on the panel, but their cases below do nothing.
                Me.Close()

            Case F中止
                'No Action

            Case F実行

                'No Action

        End Select

    End Sub

    Private Sub sub処理開始()

        ' ShowDialog blocks until the password dialog closes, so the comparison below reads the
        ' value the dialog left in mintPassWord.
        gobjPassWord.ShowDialog()

        If gobjPassWord.mintPassWord = gintIniSuperPassWord Then
            '処理を続行する

        Else
            'パスワードチェック。チェックに合格しなければ処理を終了する

            MsgBox("パスワードが違います。処理を終了します。")
            ' Any value other than gintIniSuperPassWord closes this form right after the message.
            Me.Close()

        End If

    End Sub

End Class

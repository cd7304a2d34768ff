' Main window of an Oracle information viewer. It builds a four-branch TreeView of database topics
' and starts with most detail controls hidden. Its menu handlers drive a connection state shared
' with the rest of the program through LogonFlag, where 0 means not connected and 1 means
' connected, together with the connection oleCn and the Username and CnString values. Login,
' logout and exit each check LogonFlag first and set it back to 0 after closing oleCn.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic


Partial Public Class Form1
	Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Created in Form1_Load and closed in Form1_Closed, so it exists only while the form is alive.
    ''' </summary>
    Dim objMultex As System.Threading.Mutex

    Friend WithEvents TreeView1 As System.Windows.Forms.TreeView
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ListView3 As System.Windows.Forms.ListView
    Friend WithEvents ListView4 As System.Windows.Forms.ListView
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox4 As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox

    Private Sub Form1_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        '終了時
        objMultex.Close()
	End Sub
	
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'ロードイベント
        objMultex = New System.Threading.Mutex()
        ' The instance is not kept; only the effects of these ten calls, made in this fixed order,
        ' outlast the With block.
        With New Cl1
            .Init()
            .Main()
            .SetCommand()
            .SGAOrigSet()
            .SGASet()
            .BruSet()
            .BruSet2()
            .PenSet()
            .Color_Set()
            .SetSegName()
        End With
        ' Starting value 0 marks the program as not connected, so the status and logout menus
        ' report no login until something sets it to 1.
        LogonFlag = 0  '初期化する

        AppCode = 0 'システム権限の情報とあわせる。

        ' The labels start blank, so no text from the designer appears before any data has been
        ' loaded.
        Label1.Text = ""
        Label2.Text = ""
        Label3.Text = ""
        Label4.Text = ""
        Label5.Text = ""
        Label6.Text = ""
        Label7.Text = ""
        Label7.Text = ""


        ' Label5 is placed at its run-time spot but hidden, so later code only needs to make it
        ' visible.
        Label5.Top = 8
        Label5.Left = 760
        Label2.Visible = False
        Label5.Visible = False
        Label6.Visible = False
        Label7.Visible = False
        TextBox1.Visible = False
        ListView3.Visible = False
        ListView4.Visible = False
        ComboBox3.Visible = False
        ComboBox4.Visible = False
        RadioButton1.Visible = False
        RadioButton2.Visible = False
        ProgressBar1.Visible = False
        Panel1.Height = 936
        ' Read back after the height is set, so Panel1Hi holds 936; B6Left keeps Button6's left
        ' position from the designer.
        Panel1Hi = Panel1.Height
        B6Left = Button6.Left

        ' Roots are added in order, so Nodes(0) to Nodes(3) each refer to the root just added;
        ' inserting a root earlier would shift the indices the child Add calls rely on.
        TreeView1.Nodes.Add("全体情報")
        TreeView1.Nodes(0).Nodes.Add("Oracle基本情報")
        TreeView1.Nodes(0).Nodes.Add("初期パラメータ")
        TreeView1.Nodes(0).Nodes.Add("ｸﾞﾛｰﾊﾞﾘｾﾞｰｼｮﾝ")
        TreeView1.Nodes(0).Nodes.Add("ﾛｸﾞ,ｺﾝﾄﾛｰﾙ･ﾌｧｲﾙ")
        TreeView1.Nodes(0).Nodes.Add("SGA情報")
        TreeView1.Nodes(0).Nodes.Add("ﾛｰﾙﾊﾞｯｸ･ｾｸﾞﾒﾝﾄ")
        TreeView1.Nodes(0).Nodes.Add("ファイル・リスト")
        TreeView1.Nodes(0).Nodes.Add("表領域情報")
        TreeView1.Nodes(0).Nodes.Add("領域情報")
        TreeView1.Nodes(0).Nodes.Add("表領域使用者一覧")
        TreeView1.Nodes(0).Nodes.Add("ユーザ情報")
        TreeView1.Nodes(0).Nodes.Add("ユーザ別使用量")
        TreeView1.Nodes(0).Nodes.Add("ﾕｰｻﾞ別ｵﾌﾞｼﾞｪｸﾄ")
        TreeView1.Nodes(0).Nodes.Add("ﾕｰｻﾞﾛｰﾙ")
        TreeView1.Nodes(0).Nodes.Add("ﾕｰｻﾞ･ｼｽﾃﾑ権限")
        TreeView1.Nodes(0).Nodes.Add("ﾛｰﾙ･ｼｽﾃﾑ権限")
        TreeView1.Nodes(0).Nodes.Add("セッション情報")
        TreeView1.Nodes(0).Nodes.Add("ｷｬｯｼｭﾋｯﾄ率")
        TreeView1.Nodes(0).Nodes.Add("ﾕｰｻﾞｰ表,索引詳細")
        TreeView1.Nodes(0).Nodes.Add("ごみ箱(Recyclebin)")


        TreeView1.Nodes.Add("オンラインモニター")
        TreeView1.Nodes(1).Nodes.Add("ｾｯｼｮﾝﾕｰｻﾞ･ﾓﾆﾀｰ")
        TreeView1.Nodes(1).Nodes.Add("ｶｰｿﾙSQL･ﾓﾆﾀｰ")
        TreeView1.Nodes(1).Nodes.Add("ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄ")
        TreeView1.Nodes(1).Nodes.Add("ﾗｲﾌﾞﾗﾘ･ｷｬｯｼｭ")
        TreeView1.Nodes(1).Nodes.Add("ﾌｧｲﾙI/Oﾓﾆﾀｰ")
        TreeView1.Nodes(1).Nodes.Add("ﾌﾟﾛｾｽ･ﾓﾆﾀｰ")
        TreeView1.Nodes(1).Nodes.Add("ｷｬｯｼｭ･ﾋｯﾄ率")
        TreeView1.Nodes(1).Nodes.Add("ﾛｯｸ･ﾓﾆﾀｰ")
        TreeView1.Nodes(1).Nodes.Add("SQLﾄﾚｰｻｰ")
        TreeView1.Nodes(1).Nodes.Add("ﾘｿｰｽ･ﾓﾆﾀｰ")


        TreeView1.Nodes.Add("グラフィックス")
        TreeView1.Nodes(2).Nodes.Add("ＳＧＡｸﾞﾗﾌ")
        TreeView1.Nodes(2).Nodes.Add("表領域状況")
        TreeView1.Nodes(2).Nodes.Add("表配置ｸﾞﾗﾌ")
        TreeView1.Nodes(2).Nodes.Add("索引配置ｸﾞﾗﾌ")
        TreeView1.Nodes(2).Nodes.Add("ﾛｰﾙﾊﾞｯｸｾｸﾞﾒﾝﾄ")
        TreeView1.Nodes(2).Nodes.Add("ﾛｰﾙﾊﾞｯｸ使用状況")
        TreeView1.Nodes(2).Nodes.Add("表領域使用状況")
        TreeView1.Nodes(2).Nodes.Add("ﾕｰｻﾞ使用量ｸﾞﾗﾌ")
        TreeView1.Nodes(2).Nodes.Add("ｷｬｯｼｭ･ﾋｯﾄ率")
        TreeView1.Nodes(2).Nodes.Add("ﾌｧｲﾙI/Oｸﾞﾗﾌ")
        TreeView1.Nodes(2).Nodes.Add("ｶｰｿﾙ･ｸﾞﾗﾌ")
        TreeView1.Nodes(2).Nodes.Add("PGAﾒﾓﾘ･ｸﾞﾗﾌ")
        TreeView1.Nodes(2).Nodes.Add("オラクル構成図")
        TreeView1.Nodes(2).Nodes.Add("オラクルセッション図")
        TreeView1.Nodes(2).Nodes.Add("オラクルプロセス図")
        TreeView1.Nodes(2).Nodes.Add("表、索引相関図")


        TreeView1.Nodes.Add("付録")
        TreeView1.Nodes(3).Nodes.Add("ｼｽﾃﾑ権限説明")
    End Sub

    Private Sub MenuItem1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem1.Click
        '終了メニューのクリック
        Dim Flag As Integer
        ' Style 4 gives Yes/No buttons; a result of 7 means No, which leaves the program running.
        Flag = MsgBox("　プログラムを終了します。よろしいですか？　", 4, "警告")
        If Flag = 7 Then Exit Sub
        ' The connection is closed only when LogonFlag shows a live login, before End stops the
        ' program.
        If LogonFlag = 1 Then
            oleCn.Close()
            LogonFlag = 0
        End If
        End
    End Sub

    Private Sub MenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem3.Click
        OracleLogin()
    End Sub

    ''' <summary>
    ''' Re-login asks for confirmation only when already connected, then closes oleCn, marks the
    ''' state as disconnected and opens Form2 without waiting for it.
    ''' </summary>
    Sub OracleLogin()
        'Oracle へのログイン処理
        Dim Cons As Form2 = New Form2
        Dim StrHead2 As String
        Dim rect1 As System.Drawing.Rectangle
        Dim AnsQuestion As MsgBoxResult
        ' Places the login form at 2000,2000 with a size of 312 by 232; it is applied through
        ' DesktopBounds before Show.
        rect1 = New System.Drawing.Rectangle(2000, 2000, 312, 232)


        StrHead2 = " でログインしています。ログインをし直しますか？。 "
        If LogonFlag = 1 Then
            ' Style 1 gives OK/Cancel buttons; a result of 2 means Cancel, which aborts the
            ' re-login and leaves the current connection untouched.
            AnsQuestion = MsgBox("  現在　ユーザ名 : " & Username & StrHead2, 1 + 0, "警告")
            If AnsQuestion = 2 Then
                MsgBox("  オラクルへのログインのし直しは中止されました。 ", 0 + 0, "情報")
                Exit Sub
            End If
        End If
        ' Runs whether or not a login existed, so every path that reaches Form2 starts with oleCn
        ' closed.
        oleCn.Close()

        ' The flag stays 0 after Form2 opens, until something sets it back to 1.
        LogonFlag = 0 '0の時は、オラクルに未接続　１の時、接続してる。
        Cons.DesktopBounds = rect1
        Cons.Show()
    End Sub

    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        ' A value of 0 reports no login, and 1 shows the user and connection string; any other
        ' value shows nothing.
        If LogonFlag = 0 Then
            MsgBox("  現在 Oracleには ログインしていません。 ", 0 + 0, "通知")
            Exit Sub
        End If
        '現在のログイン状況を表示
        If LogonFlag = 1 Then MsgBox("   現在 ユーザ名 : " & Username & " ,  接続文字列 : " & CnString & " でログインしています。  ", 0 + 0, "通知")
    End Sub

    Private Sub MenuItem4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem4.Click
        '現在のオラクルからのログアウト
        LogoutFromOracle()
    End Sub
    ''' <summary>
    ''' Does nothing but notify when not connected; otherwise asks OK/Cancel and only on OK closes
    ''' oleCn, reports the logout and clears the flag.
    ''' </summary>
    Sub LogoutFromOracle()
        Dim StrHead1, Textfprint As String
        Dim AnsQuestion As MsgBoxResult
        If LogonFlag = 0 Then
            MsgBox("  現在Oracleにはログインしていません。 ", 0 + 0, "通知")
            Exit Sub
        End If

        If LogonFlag = 1 Then
            Textfprint = "    ユーザ名 : " & Username & " からログアウトします。よろしいですか？"
            AnsQuestion = MsgBox(Textfprint, 1 + 0, "警告")
            If AnsQuestion = 2 Then
                MsgBox("  オラクルからログアウトする処理はキャンセルされました。 ", 0 + 0, "通知")
                Exit Sub
            End If

            ' The close and the message come before LogonFlag is set to 0, so a cancelled prompt
            ' leaves both the connection and the flag as they were.
            oleCn.Close()
            StrHead1 = "  ユーザ名 : " & Username & " のOracleからログアウトしました。  "
            MsgBox(StrHead1, 0 + 0, "通知")
            LogonFlag = 0
        End If
    End Sub
End Class

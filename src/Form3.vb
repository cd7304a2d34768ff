''' <summary>
''' Shows a help text for whichever menu the rest of the program has selected, chosen by the value
''' of AppCode when the form loads. Form3_Load tests AppCode against a chain of constants. Each
''' matching branch calls SetWin to set the caption and size the window to the text's line count,
''' then writes the Japanese text into the TB1 text box and exits. AppCode is only read here, so it
''' has to hold the wanted code before the form loads. A code with no branch leaves the caption,
''' size and text as the form was designed.
''' </summary>
Public Class Form3

    ''' <summary>
    ''' Sets the caption and sizes the window for a text of about row lines, allotting 13 pixels to
    ''' each line. The form and TB1 are sized together: the form is always 50 pixels taller and 20
    ''' pixels wider than the box, which leaves space for the title bar and borders. For row = 4 the
    ''' box is 52 pixels high and the form 102; for row = 26 they are 338 and 388. Width and
    ''' position never depend on row.
    ''' </summary>
    Private Sub SetWin(ByVal Title As String, ByVal row As Integer)
        Me.Text = Title
        Me.Width = 660
        Me.TB1.Width = 640
        Me.Height = 50 + 13 * row
        Me.TB1.Height = 13 * row
        ' Every call places the window at the same screen point, so only its bottom edge moves
        ' with row. With row = 26 the window reaches down to 400 + 388 = 788 pixels.
        Me.Left = 200
        Me.Top = 400
    End Sub

    ''' <summary>
    ''' Runs when the form loads and picks the help text by AppCode. The branches are separate If
    ''' blocks, each ending in Exit Sub, so at most one runs and their order does not matter. A new
    ''' help text is added as another block with its own SetWin row count. Codes without a block,
    ''' such as 0, 20 or 70, pass every test and change nothing on the form.
    ''' </summary>
    Private Sub Form3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' -1 is the only branch that does not call SetWin, so the window keeps its designed size
        ' and position and gets just a caption and a two-line text.
        If AppCode = -1 Then
            Me.Text = "解説画面"
            ' This text tells the user to pick a single menu to see its explanation. Unlike every
            ' branch except 67, it has no leading vbCrLf, so its first line sits at the top of the
            ' box.
            Me.TB1.Text = "個々のメニューを選択すれば解説が表示されます。" & vbCrLf & _
                          "解説は順次追加されます。"
            Exit Sub
        End If

        ' The negative codes -2, -3 and -4 explain whole menu groups rather than single menus,
        ' judging by their captions.
        If AppCode = -2 Then
            ' The row count is usually one more than the text's line count, including the leading
            ' blank line. Here the blank line plus three text lines make four, and row is 5.
            SetWin("全体情報解説", 5)
            ' Most texts begin with vbCrLf so the first line of the box stays empty; that blank
            ' line is counted in the row numbers below.
            TB1.Text = vbCrLf & _
                "  オラクルの全体的な情報を表すためのメニューです。いろいろな角度から基本的な情報を細部" & vbCrLf & _
                "にわたって表示しています。各々のメニューの解説については、メニューを選択してから解説を" & vbCrLf & _
                "押してください。"
            Exit Sub
        End If

        If AppCode = -3 Then
            ' Nine rows for eight lines: a blank line, two lines of text, another blank line, and
            ' four lines that each describe one button.
            SetWin("オンラインモニター解説", 9)
            ' The button lines say that measuring starts at a 3-second interval and that the
            ' interval is entered in seconds, for example 300 for five minutes. This form only
            ' shows that text; the timer lives on the monitor forms.
            TB1.Text = vbCrLf & _
                "  このメニューはオンラインモニターのメニューです。オラクルが稼動している時、刻々と変化" & vbCrLf & _
                "する情報を収集するためのものです。下段のボタンの説明は以下の通りです。" & vbCrLf & _
                vbCrLf & "  [計測開始] ----- オラクルから情報の収集を開始します。始めは３秒に設定されています。" & vbCrLf & _
                "  [処理停止] ----- 情報の収集を一時的に中断します。" & vbCrLf & _
                "  [処理再開] ----- 再度収集を継続します。これまでのデータは継続して利用されます。" & vbCrLf & _
                "  [ﾀｲﾏ変更]  ----- 計測の間隔を変更します。秒で設定します。５分間隔なら300にします。"
            Exit Sub
        End If

        If AppCode = -4 Then
            ' Six rows for a blank line plus four lines of text.
            SetWin("グラフィックス解説", 6)
            TB1.Text = vbCrLf & _
              "  このメニューはグラフィックスのメニューです。オラクルが稼動している状態をグラフィックス" & vbCrLf & _
              "で表示するためのものです。" & vbCrLf & _
              "メニューの中には、オンラインモニターとして機能するものもあります。オンライン・モニター" & vbCrLf & _
              "の機能を持っているものは、オンライン・モニターと同じボタンが下部に表示されています。"
            Exit Sub
        End If

        If AppCode = 1 Then
            ' Thirteen rows for twelve lines: a blank line, seven lines of text, a blank line and
            ' three item lines.
            SetWin("オラクル基本情報解説", 13)
            TB1.Text = vbCrLf & _
                "  オラクルの基本情報を表示しています。インストール直後は情報を把握していても時間の経過" & vbCrLf & _
                "とともにわからなくなってきます。このメニューでは再度情報を確認する事が可能です。" & vbCrLf & _
                "特に、グローバルネーム、データベースの名称、インスタンス名などの違いをよく理解する必要" & vbCrLf & _
                "があります。" & vbCrLf & _
                "SERVER java アプリケーションを開発する時に接続パラメータが必要ですが、その情報も正確に" & vbCrLf & _
                "出力するので大変参考になるはずです。" & vbCrLf & _
                "JDBCの接続パラメータは、WebShere AppサーバーやTomcatでも有効です。" & vbCrLf & _
                vbCrLf & _
                "  ＯＳの種類     ----------- オラクルの稼動しているプラットホームのＯＳの種類を判別" & vbCrLf & _
                "  インスタンスの状態 ------- アーカイブモードかノーアカイブモードかを判別" & vbCrLf & _
                "  インスタンスの起動方法 --- 起動ファイルがバイナリーか従来のテキストファイルかを判別"
            Exit Sub
        End If

        If AppCode = 2 Then
            ' Ten rows for nine lines: a blank line, two lines, a blank line and five lines that
            ' each describe one column.
            SetWin("初期パラメータ解説", 10)
            TB1.Text = vbCrLf & _
                "　オラクルの初期パラメータを表示するためのメニューで、すべてのパラメータを表示しています。" & vbCrLf & _
                "以下パラメータについて説明します。" & vbCrLf & _
                vbCrLf & _
                "  パラメータの名前 -------- 初期パラメータの名称です。" & vbCrLf & _
                "  パラメータ値 ------------ 現在のパラメータの値です。定されていない場合は未定義" & vbCrLf & _
                "  セッション変更 ---------- ALTER SESSION コマンドで変更可能" & vbCrLf & _
                "  システム変更 ------------ ALTER SYSTEM  コマンドで変更可能" & vbCrLf & _
                "  変更検証 ---------------- パラメータは変更されたかどうか"
            Exit Sub
        End If

        If AppCode = 3 Then
            ' Four rows for a blank line plus two lines of text. Codes 4, 14, 15, 16, 65 and 68
            ' use the same two-line layout and also pass 4.
            SetWin("グローバリゼーション解説", 4)
            TB1.Text = vbCrLf & _
                "　グローバルゼーション情報を出力するためのメニューです。文字セットや日付フォーマット" & vbCrLf & _
                "などが含まれます。"
            Exit Sub
        End If

        If AppCode = 4 Then
            ' Same four-row layout as code 3: a leading blank line and two lines of text.
            SetWin("ログ、コントロールファイル解説", 4)
            TB1.Text = vbCrLf & _
                "　このメニューはログファイルとコントロールファイルの情報を表示するためのものです。" & vbCrLf & _
                "ファイル名やフォルダの名前など常に把握しておく必要があります。"
            Exit Sub
        End If

        If AppCode = 5 Then
            ' Eight rows for seven lines: a blank line, three lines, a blank line and two lines.
            SetWin("ＳＧＡ情報解説", 8)
            TB1.Text = vbCrLf & _
                "　ＳＧＡの内容を表示するためのものです。グラフィックスの中にも、オンライン・モニターで同じ" & vbCrLf & _
                "メニューがあります。" & vbCrLf & _
                "特に共有メモリープールの中でjava free memoryが未使用で多く残っているケースが見られます。" & vbCrLf & _
                vbCrLf & _
                "ＳＧＡは、固定バッファ、共有プール、データベース・バッファ、ＲＥＤＯバッファで構成され" & vbCrLf & _
                "されています。"
            Exit Sub
        End If

        If AppCode = 6 Then
            ' Sixteen rows for fifteen lines: a blank line, three lines, a blank line and ten
            ' column descriptions.
            SetWin("ロールバックセグメント解説", 16)
            TB1.Text = vbCrLf & _
                "　このメニューはロールバック・セグメントの情報を表示しています。現在は自動管理で使用されて" & vbCrLf & _
                "いるケースが圧倒的に多いと思われます。手動、自動のどちらの場合もその使用状況を見る事が可能" & vbCrLf & _
                "です。" & vbCrLf & _
                vbCrLf & _
                "  セグメント名 -------------------- ロールバックセグメントの名前です" & vbCrLf & _
                "  表領域名 ------------------------ ロールバックセグメントの存在する表領域です。" & vbCrLf & _
                "　ステータス ---------------------- オンラインかオフラインかを表示します。" & vbCrLf & _
                "  容量（ＫＢ）--------------------- ロールバックセグメントの現在の大きさです。" & vbCrLf & _
                "  初期エクステント数 -------------- スタート時のエクステント数です。" & vbCrLf & _
                "  次期エクステント数 -------------- 次に拡大する時のエクステント数です。" & vbCrLf & _
                "  現エクステント数 ---------------- 現在のエクステントの大きさです。" & vbCrLf & _
                "  最小エクステント ---------------- 最小時のエクステント数です" & vbCrLf & _
                "  最大エクステント ---------------- 拡大できる最大のエクステント数です。" & vbCrLf & _
                "  最適値 -------------------------- 最適なサイズです。手動管理の時設定が可能です。"
            Exit Sub
        End If

        If AppCode = 7 Then
            ' Fourteen rows for thirteen lines: a blank line, four lines, a blank line and seven
            ' column descriptions.
            SetWin("ファイルリスト解説", 14)
            TB1.Text = vbCrLf & _
                "　表領域をサポートしているファイル・システムについて細かな情報を表示します。オラクルでは" & vbCrLf & _
                "保護されても、プラットホーム上のＯＳコマンドでは、オラクルが起動していない場合に、簡単に" & vbCrLf & _
                "削除する事ができます。" & vbCrLf & _
                "そのため、ファイルの名前や、そのファイルの存在する場所を正確に把握しておく必要があります。" & vbCrLf & _
                vbCrLf & _
                "  ファイル名　----------------- オラクルの表領域をサポートするファイルの名前です。" & vbCrLf & _
                "  ディレクトリ名 -------------- ファイルの存在する場所です。しっかり把握して下さい" & vbCrLf & _
                "  表領域名 -------------------- ファイルに対応した表領域の名前です。" & vbCrLf & _
                "  ステータス ------------------ 現在のステータスです。" & vbCrLf & _
                "  サイズ ---------------------- ファイルの現在のサイズです。" & vbCrLf & _
                "  ブロックサイズ -------------- 表領域のブロックのサイズです。" & vbCrLf & _
                "  作成日 ---------------------- ファイルが作成された日時です。"
            Exit Sub
        End If

        If AppCode = 8 Then
            ' Thirteen rows for twelve lines: a blank line, one line, a blank line and nine column
            ' descriptions.
            SetWin("表領域情報解説", 13)
            TB1.Text = vbCrLf & _
                "　表領域の基本的な情報を表示するためのメニューです。各項目の説明は以下の通りです。" & vbCrLf & _
                vbCrLf & _
                "  表領域名 -------------- 表領域の名前です。" & vbCrLf & _
                "  ブロックサイズ -------- 表領域を構成するブロックの大きさです。" & vbCrLf & _
                "  イニシャル値ＫＢ ------ オブジェクトが最初に作成されるの大きさです。" & vbCrLf & _
                "  ネクスト値ＫＢ -------- オブジェクトが拡大するときの追加されるサイズです。" & vbCrLf & _
                "  最小エクステント ------ オブジェクトが最初に作成されるエクステントです。" & vbCrLf & _
                "  最大エクステント ------ オブジェクトの最大のエクステント数です。" & vbCrLf & _
                "  増加率 ---------------- エクステントの増加率です。" & vbCrLf & _
                "  ステータス ------------ オンライン、オフラインなどのステータスです。" & vbCrLf & _
                "  エクステント管理 ------ 表領域の管理方法です。"
            Exit Sub
        End If

        If AppCode = 9 Then
            ' Fourteen rows for thirteen lines: a blank line, one line, a blank line and ten
            ' column descriptions.
            SetWin("領域情報解説", 14)
            TB1.Text = vbCrLf & _
                "　表領域の領域についての情報を出力するメニューです。各項目の説明は以下の通りです。" & vbCrLf & _
                vbCrLf & _
                "  表領域名 -------------- 表領域の名前です。" & vbCrLf & _
                "  全容量ＭＢ ------------ 表領域の大きさです。" & vbCrLf & _
                "  使用容量ＭＢ ---------- 実際に使用せれている大きさです。" & vbCrLf & _
                "  空容量ＭＢ ------------ 未使用で空いている容量です。" & vbCrLf & _
                "  使用率％ -------------- 使用率の百分率です。" & vbCrLf & _
                "  空最大ブロック -------- 空きエリアのブロック数です。" & vbCrLf & _
                "  空エリア断片数 -------- 空きエリアがいくつの断片になっているかを示します。" & vbCrLf & _
                "  使用可能ブロック ------ 使用できるブロックの数です。" & vbCrLf & _
                "  可能結合ブロック ------ そのうち結合して使用できるブロック数です。" & vbCrLf & _
                "  割合 ------------------ 結合して使用できるブロックの割合です。"
            Exit Sub
        End If

        If AppCode = 10 Then
            ' Here row equals the line count with no spare row: a blank line, three lines, a blank
            ' line and three column lines make eight.
            SetWin("表領域使用者一覧解説", 8)
            TB1.Text = vbCrLf & _
                "　オラクルの表領域の使用者の一覧表を作成します。複数のユーザーが表領域を使用しますが、この" & vbCrLf & _
                "メニューではどのようなユーザーがどの程度使用しているかを分析しています。各項目の説明は以下" & vbCrLf & _
                "の通りです。" & vbCrLf & _
                vbCrLf & _
                "  表領域名 --------- 表領域名。下部のデータの右は全容量、左は実際に使用されている容量" & vbCrLf & _
                "  使用者数 --------- 表領域を実際に使用しているユーザーの数です。" & vbCrLf & _
                "  使用者 ----------- 使用ユーザー名。下部のデータの右は使用量。左は表領域での使用率です。"
            Exit Sub
        End If

        If AppCode = 11 Then
            ' Thirteen rows for twelve lines: a blank line, two lines, a blank line and eight
            ' column descriptions.
            SetWin("ユーザ情報解説", 13)
            TB1.Text = vbCrLf & _
                "　オラクルに登録されているユーザーの基本情報を出力するためのメニューです。以下項目について" & vbCrLf & _
                "の説明をします。" & vbCrLf & _
                vbCrLf & _
                "  ユーザー名 -------------- 登録されているユーザ名です。" & vbCrLf & _
                "  ＩＤ -------------------- オラクルで使用されているユーザーの識別ＩＤです。" & vbCrLf & _
                "  デフォルト表領域 -------- デフォルトで使用されるこのユーザーの表領域です。" & vbCrLf & _
                "  テンポラリ表領域 -------- ソートなどで使用される一時的な表領域です。" & vbCrLf & _
                "  作成月日 ---------------- このユーザーが作成された月日です。" & vbCrLf & _
                "  作成時間 ---------------- このユーザーが作成された時間です。" & vbCrLf & _
                "  プロファイル ------------ ユーザに設定されているプロファイルの名前です。" & vbCrLf & _
                "  ステータス -------------- オープンになっている時のみユーザーが有効です。"
            Exit Sub
        End If

        If AppCode = 12 Then
            ' Five rows for a blank line plus three lines. Code 13 below has the same layout and
            ' row.
            SetWin("ユーザ別使用量解説", 5)
            TB1.Text = vbCrLf & _
                "　各々のユーザーはオラクルの中に容量を必要とするさまざまなオブジェクトを所有しています。" & vbCrLf & _
                "このメニューでは、ユーザーがどの表領域のどのようなオブジェクトを所有しているか。又その" & vbCrLf & _
                "個数と大きさはどの程度のものかを分析して表示しています。"
            Exit Sub
        End If

        If AppCode = 13 Then
            ' Five rows, matching code 12: a blank line plus three lines of text.
            SetWin("ユーザ別オブジェクト解説", 5)
            TB1.Text = vbCrLf & _
                "　個々のユーザーはオラクルの中にさまざまなオブジェクトを所有しています。その数は膨大な" & vbCrLf & _
                "ものとなり、本人さえすべてを正確に捕まえる事は不可能です。" & vbCrLf & _
                "このメニューはユーザーの所有するすべてのオブジェクトを探し出してリストアップします。"
            Exit Sub
        End If

        If AppCode = 14 Then
            ' Four rows for a blank line plus two lines. This layout is shared with codes 15 and
            ' 16.
            SetWin("ユーザロール解説", 4)
            TB1.Text = vbCrLf & _
                "　各々のユーザーに設定されているロールの一覧表を表示するためのものです。ロール数はその" & vbCrLf & _
                "ユーザーに設定されているロールの数を示しています。"
            Exit Sub
        End If

        If AppCode = 15 Then
            ' Same four-row, two-line layout as codes 14 and 16.
            SetWin("ユーザシステム権限解説", 4)
            TB1.Text = vbCrLf & _
                "　各々のユーザーに設定されているシステム権限の一覧表を表示するためのものです。システム" & vbCrLf & _
                "権限数はそのユーザーに設定されているシステム権限の数を示しています。"
            Exit Sub
        End If

        If AppCode = 16 Then
            ' Same four-row, two-line layout as codes 14 and 15.
            SetWin("ロールシステム権限解説", 4)
            TB1.Text = vbCrLf & _
                "　各々のロールに設定されているシステム権限の一覧表を表示するためのものです。システム" & vbCrLf & _
                "権限数はそのロールに設定されているシステム権限の数を示しています。"
            Exit Sub
        End If

        If AppCode = 17 Then
            ' Seventeen rows for sixteen lines: a blank line, four lines, a blank line and ten
            ' column descriptions. The same ten column lines appear again under code 60.
            SetWin("セッション情報解説", 17)
            TB1.Text = vbCrLf & _
                "　オラクルとセッションを確立しているユーザーの情報を出力するメニューです。このメニューを" & vbCrLf & _
                "実行した時点でのセッションのデータです。" & vbCrLf & _
                "プロセスのようにオラクル内部でセッションを確立するものもあります。以下各項目について説明" & vbCrLf & _
                "をします。" & vbCrLf & _
                vbCrLf & _
                " ユーザ名/ＢＧ名 --------- セッションを確立しているユーザ名です。" & vbCrLf & _
                " ロック待 ---------------- 現在ロック待ちしているかどうかを出力します。" & vbCrLf & _
                " サーバー接続タイプ ------ 専用サーバー接続か共有サーバー接続かを区別します。" & vbCrLf & _
                " ログイン年月 ------------ オラクルとセッションを確立した年月です。" & vbCrLf & _
                " ログイン時間 ------------ オラクルとセッションを確立した時間です。" & vbCrLf & _
                " ステータス -------------- 現在の実行ステータスです。" & vbCrLf & _
                " 端末名 ------------------ セッションを確立した端末の名前です。" & vbCrLf & _
                " 実行プログラム ---------- セッションを確立した実行プログラムです。" & vbCrLf & _
                " ＯＳユーザ -------------- 端末のＯＳでの現在のユーザです。" & vbCrLf & _
                " コマンド ---------------- セッションを確立した時のコマンドです。"
            Exit Sub
        End If

        If AppCode = 18 Then
            ' Three rows, the smallest height here, for a blank line and one line of text: 50 + 39
            ' = 89 pixels for the form. Codes 63 and 64 use the same size.
            SetWin("キャッシュヒット率解説", 3)
            TB1.Text = vbCrLf & _
                "　現在のキャッシュ・メモリーのヒット率を表示します。"
            Exit Sub
        End If

        If AppCode = 19 Then
            ' Seven rows for a blank line plus five lines that walk through using the check boxes
            ' and clicking a user number.
            SetWin("ユーザ表、索引詳細解説", 7)
            TB1.Text = vbCrLf & _
                "　ユーザーの所有する、表、索引について、細かな情報を得る事が可能です。このメニューを実行" & vbCrLf & _
                "すると,ユーザー名と、表の数、索引の数を表示した表が作成されます。" & vbCrLf & _
                "表の右にある、表か索引のチェックボックスをオンにします。その後、表からユーザーの番号を" & vbCrLf & _
                "クリックします。" & vbCrLf & _
                "すると、そのユーザーの表又は索引の詳細な情報が出力されます。"
            Exit Sub
        End If

        If AppCode = 21 Then
            ' Eleven rows for ten lines: a blank line, four lines, a blank line and four column
            ' descriptions.
            SetWin("ごみ箱情報解説", 11)
            TB1.Text = vbCrLf & _
                "　オラクル１０からリリースされた機能です。オブジェクトを消去しても実際には消去されず、" & vbCrLf & _
                "表領域内に別のファイル名として残り、回復させる事が可能です。" & vbCrLf & _
                "このメニューではそのすべてのリストを表示しています。定期的にこのリストを見て完全に消去" & vbCrLf & _
                "するなど、データをメンテナンスしてください。" & vbCrLf & _
                vbCrLf & _
                "   オブジェクトの名前 ---------- 変更された現在の名前" & vbCrLf & _
                "   オリジナルな名前   ---------- 変更される前の名前で現在は存在しない" & vbCrLf & _
                "   サイズ KB ------------------- 表領域のブロックサイズに関係なく正確に表示されます。" & vbCrLf & _
                "   操作の種類 ------------------ どの操作でごみ箱に運ばれたか。"
            Exit Sub
        End If

        If AppCode = 60 Then
            ' Nineteen rows for seventeen lines, leaving two spare rows. Its ten column lines
            ' repeat those of code 17; the first lines explain that this version keeps updating as
            ' a monitor.
            SetWin("セッションユーザ・モニター", 19)
            TB1.Text = vbCrLf & _
                "　オラクルとセッションを確立しているユーザーのセッション情報を出力するメニューです。" & vbCrLf & _
                "このメニューは上のセッション情報と違い、オンラインモニターになっています。" & vbCrLf & _
                "従って刻々と変化するセッション情報を逐次出力します" & vbCrLf & _
                "プロセスのようにオラクル内部でセッションを確立するものもあります。以下各項目について説明" & vbCrLf & _
                "をします。" & vbCrLf & _
                vbCrLf & _
                " ユーザ名/ＢＧ名 --------- セッションを確立しているユーザ名です。" & vbCrLf & _
                " ロック待 ---------------- 現在ロック待ちしているかどうかを出力します。" & vbCrLf & _
                " サーバー接続タイプ ------ 専用サーバー接続か共有サーバー接続かを区別します。" & vbCrLf & _
                " ログイン年月 ------------ オラクルとセッションを確立した年月です。" & vbCrLf & _
                " ログイン時間 ------------ オラクルとセッションを確立した時間です。" & vbCrLf & _
                " ステータス -------------- 現在の実行ステータスです。" & vbCrLf & _
                " 端末名 ------------------ セッションを確立した端末の名前です。" & vbCrLf & _
                " 実行プログラム ---------- セッションを確立した実行プログラムです。" & vbCrLf & _
                " ＯＳユーザ -------------- 端末のＯＳでの現在のユーザです。" & vbCrLf & _
                " コマンド ---------------- セッションを確立した時のコマンドです。"
            Exit Sub
        End If

        If AppCode = 61 Then
            ' Eight rows for a blank line plus six lines describing the two clicks that lead to a
            ' full statement.
            SetWin("カーソルＳＱＬ・モニター", 8)
            TB1.Text = vbCrLf & _
                "　ユーザーやアプリケーションがどのようなＳＱＬ文を発行しているか調査するためのものです。" & vbCrLf & _
                "このメニューを実行すると画面の上部にユーザーリストの表が出力します。この中からＳＱＬを" & vbCrLf & _
                "調査したいユーザの番号をクリックして下さい。そのユーザーの実行したプログラムとＳＱＬ文" & vbCrLf & _
                "一部が表で表示されます。" & vbCrLf & _
                "この表から見たい部分の番号をクリックします。すると下部に、その番号のＳＱＬ文の全文が" & vbCrLf & _
                "表示されます。"
            Exit Sub
        End If

        If AppCode = 62 Then
            ' The tallest window here at 26 rows for 25 lines: a blank line, eight lines, and two
            ' headed lists of six columns, each preceded by a blank line and a heading line.
            SetWin("ロールバックセグメント・モニター", 26)
            TB1.Text = vbCrLf & _
                "　オンラインのロールバックセグメント・モニターです。複数のトランザクションが開始されると" & vbCrLf & _
                "多くのロールバックセグメントが使用されては、開放され続けます。このメニューはその変化の" & vbCrLf & _
                "状態を逐次正確にデータを収集し、正確に出力します。" & vbCrLf & _
                "大規模なトランザクション処理ではロールバック・セグメントの個数も一時的に増加しますが、" & vbCrLf & _
                "その状況も把握する事ができます。" & vbCrLf & _
                "表は二つあります。上部の表はロールバックセグメントそのものの状態表示しています。" & vbCrLf & _
                "下の表はトランザクションの状態を表示するためのものです。各々の表の主要な項目について" & vbCrLf & _
                "以下に説明します。" & vbCrLf & _
                vbCrLf & _
                "上部の表" & vbCrLf & _
                "  ID ---------------- ロールバック・セグメントのＩＤです。" & vbCrLf & _
                "  セグメント名 ------ ロールバック・セグメントの名前です。" & vbCrLf & _
                "  状態 -------------- オンラインかオフラインかの状態です。" & vbCrLf & _
                "  サイズ(バイト) ---- ロールバック・セグメントの現在のサイズをバイトで表示します。" & vbCrLf & _
                "  エクステント ------ エクステント数をあらわしています。" & vbCrLf & _
                "  トランザクション -- そのセグメント内のトランザクションの数です。" & vbCrLf & _
                vbCrLf & _
                "下部の表" & vbCrLf & _
                "  ユーザー名 -------- トランザクション中のユーザー名" & vbCrLf & _
                "  セグメント名 ------ ユーザーが使用するロールバック・セグメント" & vbCrLf & _
                "  使用ブロック数 ---- 現在使用しているブロック数" & vbCrLf & _
                "  使用レコード数 ---- 現在使用しているレコード数" & vbCrLf & _
                "  トラン開始時間 ---- トランザクションの開始された時間です。" & vbCrLf & _
                "  経過時間 ---------- トランザクションの経過時間です。"
            Exit Sub
        End If

        If AppCode = 63 Then
            ' Three rows for one line of text, the same size as code 18.
            SetWin("ライブラリーキャッシュ・モニター", 3)
            TB1.Text = vbCrLf & _
                "　ライブラリー・キャッシュのオンライン・モニターです。"
            Exit Sub
        End If

        If AppCode = 64 Then
            ' Three rows for one line of text, the same size as codes 18 and 63.
            SetWin("ファイルＩ／Ｏモニター", 3)
            TB1.Text = vbCrLf & _
                "　ファイルのＩ／Ｏの回数を表示するオンライン・モニターです。"
            Exit Sub
        End If

        If AppCode = 65 Then
            ' Four rows for a blank line plus two lines of text.
            SetWin("キャッシュヒット・モニター", 4)
            TB1.Text = vbCrLf & _
                "　キャッシュヒットのオンライン・モニターです。グラフィックスでも同じ目的のメニューがあり" & vbCrLf & _
                "ますが、詳しいデータが表示されています。"
            Exit Sub
        End If

        If AppCode = 66 Then
            ' Eighteen rows for seventeen lines: a blank line, three lines, a blank line and
            ' twelve column descriptions.
            SetWin("ロック・モニター", 18)
            TB1.Text = vbCrLf & _
                "　複数のユーザーが使用するデータベースでは、いろいろなところで表などが競合し、ロックが発生" & vbCrLf & _
                "します。このメニューで稼動中のオラクルで発生するすべてのロックの情報を収集し、表示します。" & vbCrLf & _
                "各項目について以下に説明します。" & vbCrLf & _
                vbCrLf & _
                " ユーザ名 ----------------- ロックを発生させているユーザ名です。" & vbCrLf & _
                " セッションＩＤ ----------- ユーザのセッションＩＤです。" & vbCrLf & _
                " プログラム --------------- ロックを発生させたプログラムの名前です。" & vbCrLf & _
                " ロックタイプ ------------- ロックのタイプです。" & vbCrLf & _
                " オブジェクト名 ----------- ロックしているオブジェクトの名前です。" & vbCrLf & _
                " タイプ ------------------- オブジェクトのタイプです。表など。" & vbCrLf & _
                " オーナー名 --------------- オブジェクトの所有者の名前です。" & vbCrLf & _
                " ﾄﾗﾝｻﾞｸｼｮﾝ･ｼｰｸｴﾝｽ --------- トランザクションの番号です。" & vbCrLf & _
                " 経過時間 ----------------- ロックが発生してからどれ位時間が経過したかを示します。" & vbCrLf & _
                " 保持ロックモード --------- 保持ロックモードのタイプです。" & vbCrLf & _
                " 要求ロックモード --------- 要求ロックモードのタイプです。" & vbCrLf & _
                " 待機発生状況 ------------- 他のユーザを待機させているかどうかを示します。"
            Exit Sub
        End If

        If AppCode = 67 Then
            ' Fifteen rows for thirteen lines, two spare. This text has no leading blank line, so
            ' it starts at the top of the box.
            SetWin("プロセスモニター解説", 15)
            TB1.Text = "  オラクルのプロセスを監視するためのオンライン・モニターです。このメニューが稼動して" & vbCrLf & _
                       "いる間,一定時間毎にオラクルからプロセスの情報を取得します。" & vbCrLf & _
                       "各項目について以下に説明します。" & vbCrLf & _
                       vbCrLf & _
                       "  プロセスＩＤ -------------- プロセスにふられたＩＤです。" & vbCrLf & _
                       "  ＯＳプロセスＩＤ ---------- ＯＳで管理しているプロセスＩＤです。" & vbCrLf & _
                       "  ＤＢユーザー名 ------------ データベースでのユーザー名です。" & vbCrLf & _
                       "  ＯＳユーザー名 ------------ ＯＳでのユーザー名です。" & vbCrLf & _
                       "  端末識別子 ---------------- 端末の名前です。" & vbCrLf & _
                       "  プログラム名 -------------- プロセスの発生の原因ぬいなっているプログラム" & vbCrLf & _
                       "  プロセス種類 -------------- バックグラウンドなどプロセスの種類を判別します。" & vbCrLf & _
                       "  使用中ＰＧＡメモリー ------ プロセスで使用中のメモリーの大きさ" & vbCrLf & _
                       "  確保中ＰＧＡメモリー ------ プロセスで確保されているメモリーの大きさ"
            Exit Sub
        End If

        If AppCode = 68 Then
            ' Four rows for a blank line plus two lines of text.
            SetWin("ＳＱＬトレーサー解説", 4)
            TB1.Text = vbCrLf & _
                       "　このメニューはＳＱＬトレースのためのオンライン・モニターでユーザーを選択してタイマー" & vbCrLf & _
                       "を開始すると、そのユーザーが実行したＳＱＬ文をトレースすることが可能です。"
            Exit Sub
        End If

        If AppCode = 69 Then
            ' Sixteen rows for fifteen lines: a blank line, three lines, then two column lists of
            ' five and four lines, each preceded by a blank line.
            SetWin("リソースモニター解説モニター", 16)
            TB1.Text = vbCrLf & _
                       "　このメニューは上部のリソース・モニターと下部のカーソル使用数・モニターの二つの表から構成" & vbCrLf & _
                       "されています。どちらの表もオンライン・モニターになっています。項目の説明は以下の通りです。" & vbCrLf & _
                       "なお、下部の[全面表示]のボタンを押すと、カーソルモニターのみの画面となります。" & vbCrLf & _
                       vbCrLf & _
                       "  リソースの名前 ------------------ リソースの名前です。" & vbCrLf & _
                       "  現在の数 ------------------------ 現在使用している個数です。" & vbCrLf & _
                       "  最大使用数 ---------------------- これまで使用した最大数です。" & vbCrLf & _
                       "  初期割り当て数 ------------------ 割り当てられている個数です。ここまで使用可能です。" & vbCrLf & _
                       "  最大制限数 ---------------------- 設定可能な最大の値です。" & vbCrLf & _
                       vbCrLf & _
                       "  ユーザー名 ---------------------- カーソルを使用しているユーザです。" & vbCrLf & _
                       "  カーソル使用数 ------------------ ユーザーが現在使用しているカーソルの数です。" & vbCrLf & _
                       "  カーソル最大値 ------------------ ユーザーが使用可能なカーソルの最大数です。" & vbCrLf & _
                       "  カーソル使用率 ------------------ 現在のカーソルの使用率です。"
            Exit Sub
        End If

        If AppCode = 80 Then
            ' Nine rows for a blank line plus seven lines of text.
            SetWin("ＳＧＡグラフ解説", 9)
            TB1.Text = vbCrLf & _
                       "　オラクルのＳＧＡ（システム・グローバル・エリア）をグラフィックで図示するためのメニュー" & vbCrLf & _
                       "です。このメニューはオンラインモニターとして機能します。従って刻々と変化するＳＧＡの状態" & vbCrLf & _
                       "が連続的に図示されます。" & vbCrLf & _
                       "グラフは円グラフと棒グラフの二種類から構成されています。はじめにこのメニューを選択した時" & vbCrLf & _
                       "円グラフが表示され、下部の[棒グラフ]ボタンを押す事により、棒グラフに移行します。" & vbCrLf & _
                       "円グラフの左上の円グラフはＳＧＡ全体を表示しています。右側は共有メモリープール(Variable" & vbCrLf & _
                       " Size)を内部を図示したもので、下部の棒グラフはそれをさらに詳細に図示したものです。"
            Exit Sub
        End If

        If AppCode = 81 Then
            ' Thirteen rows for twelve lines: a blank line, six lines, a blank line and four
            ' button descriptions. Codes 82 and 87 repeat the same select-tablespace and
            ' select-page steps.
            SetWin("表領域内配置状況グラフ解説", 13)
            TB1.Text = vbCrLf & _
                       "　このメニューは表領域の中の各オブジェクトが表領域の中でどのように配置されているかを図示" & vbCrLf & _
                       "するためのものです。" & vbCrLf & _
                       "まず始めに、上部から表領域をリストボックスから選択し、[表領域確定]ボタンを押します。" & vbCrLf & _
                       "選択されたその表領域の大きさが分析され１００ＭＢの大きさ毎のページが作成されます。" & vbCrLf & _
                       "リストボックスからページを選択し、[ページ確定]ボタンを押します。グラフが描画されます。" & vbCrLf & _
                       "下部のボタンの意味は以下の通りです。" & vbCrLf & _
                       vbCrLf & _
                       "  [セグメント表示] ---------- 表や索引などセグメント単位で色を変えて表示されます。" & vbCrLf & _
                       "  [セグメント中止] ---------- セグメント表示は中止されます。" & vbCrLf & _
                       "  [エクステント表示] -------- エクステントによる表示に変更されます。" & vbCrLf & _
                       "  [ブロック表示] ------------ ブロック単位の表示に戻ります。"
            Exit Sub
        End If

        If AppCode = 82 Then
            ' Fifteen rows for fourteen lines: a blank line, six lines, a blank line and six
            ' button lines, one of which wraps onto an indented second line.
            SetWin("表配置グラフ解説", 15)
            TB1.Text = vbCrLf & _
                       "　このメニューは各々の表は表領域の中でどのように配置されているのかを図示するためのもの" & vbCrLf & _
                       "です。一つ一つの表毎にどうのように配置されているのかを知る事が可能です。" & vbCrLf & _
                       "まず始めに、上部から表領域をリストボックスから選択し、[表領域確定]ボタンを押します。" & vbCrLf & _
                       "選択されたその表領域の大きさが分析され１００ＭＢの大きさ毎のページが作成されます。" & vbCrLf & _
                       "リストボックスからページを選択し、[ページ確定]ボタンを押します。グラフが描画されます。" & vbCrLf & _
                       "下部のボタンの意味は以下の通りです。" & vbCrLf & _
                       vbCrLf & _
                       "  [エクステント表示] -------- エクステントによる表示に変更されます。" & vbCrLf & _
                       "  [ブロック表示] ------------ ブロック単位の表示に戻ります。" & vbCrLf & _
                       "  [表選択表示] -------------- 右側の表名をクリックする事により、クリックされた表のみ" & vbCrLf & _
                       "                              表示されます。" & vbCrLf & _
                       "  [表次ページ] -------------- 表の数が多い時、次の６０個の名前が表次されます。" & vbCrLf & _
                       "  [表前ページ] -------------- 前のページの６０個の表示に戻ります。"
            Exit Sub
        End If

        If AppCode = 83 Then
            ' Eight rows for a blank line plus six lines. The text refers back to the button names
            ' already used under codes 81 and 82.
            SetWin("ロールバックセグメント配置グラフ解説", 8)
            TB1.Text = vbCrLf & _
                       "　このメニューはロールバック・セグメントは表領域の中でどのように配置されているのかを" & vbCrLf & _
                       "図示するためのものです。まず始めに、上部の表領域リストボックスから、表領域を選択し" & vbCrLf & _
                       "しますが、リストボックスには、ロールバック・セグメントの存在する表領域のみリストに" & vbCrLf & _
                       "存在します。" & vbCrLf & _
                       "その後は、[表領域確定]ボタンを押し、さらに[ページ確定]ボタンを押します。" & vbCrLf & _
                       "[エクステント表示]と[ブロック表示]があるのは他のメニューと同じです。"
            Exit Sub
        End If

        If AppCode = 84 Then
            ' Nine rows for eight lines: a blank line, three lines, a blank line and three lines.
            SetWin("表領域使用状況解説", 9)
            TB1.Text = vbCrLf & _
                       "  各表領域毎の使用状況をグラフで表示します。各表領域の大きさ、実際の大きさで表示して" & vbCrLf & _
                       "います。" & vbCrLf & _
                       "又、右下の [Recycle表示] ボタンを押すと、Recyclebinを含めた使用状況は表示されます。" & vbCrLf & _
                       vbCrLf & _
                       "各表領域の図をマウスでクリックするとその表領域のさらに詳しい状況図が表示されます。" & vbCrLf & _
                       "詳細図は２種類に分類されます。上部は各ユーザーによる使用状況です。" & vbCrLf & _
                       "下部は各オブジェクトによる使用状況です。"
            Exit Sub
        End If

        If AppCode = 85 Then
            ' Nine rows for a blank line plus seven lines of text. Its description of the
            ' cumulative left bars and timer-relative right bars matches code 86.
            SetWin("キャッシュヒット率グラフ解説", 9)
            TB1.Text = vbCrLf & _
                       "　キャッシュのヒット数やヒット率を図示する」ためのグラフィック・オンライン・モニターです。" & vbCrLf & _
                       "このメニューを実行すると、ファイル名が真ん中に現れ、両側に棒グラフが現れます。" & vbCrLf & _
                       "左側は累積値であり、オラクルが起動してからの数値であり、右側の相対値は、タイマーが開始" & vbCrLf & _
                       "してからの数値です。" & vbCrLf & _
                       "表示には、ヒットの成功、失敗の回数とヒット率を表示する二種類があります。始めはヒット数" & vbCrLf & _
                       "でヒットの成功は緑、失敗は赤で表示しています。また表示する数値は左が成功数、右が失敗数" & vbCrLf & _
                       "となっています。"
            Exit Sub
        End If

        If AppCode = 86 Then
            ' Nine rows for a blank line plus seven lines, the same layout as code 85.
            SetWin("ファイルＩ／Ｏグラフ解説", 9)
            TB1.Text = vbCrLf & _
                       "　このメニューはファイルのＩ／Ｏの回数をグラフ表示します。オンライン・モニターとして" & vbCrLf & _
                       "機能します。" & vbCrLf & _
                       "このメニューを実行すると、ファイル名が真ん中に現れ、両側に棒グラフが現れます。" & vbCrLf & _
                       "左側は累積値であり、オラクルが起動してからの数値であり、右側の相対値は、タイマーが開始" & vbCrLf & _
                       "してからの数値です。" & vbCrLf & _
                       "回数の表示には回数の表示とブロック回数の表示の二種類があります。ボタンによって表示の変更" & vbCrLf & _
                       "が可能です。"
            Exit Sub
        End If

        If AppCode = 87 Then
            ' Fifteen rows for fourteen lines, the same layout as code 82 with indexes in place of
            ' tables, including the paging of 60 names per page.
            SetWin("索引配置グラフ解説", 15)
            TB1.Text = vbCrLf & _
                       "　このメニューは各々の索引は表領域の中でどのように配置されているのかを図示するためのもの" & vbCrLf & _
                       "です。一つ一つの索引毎にどうのように配置されているのかを知る事が可能です。" & vbCrLf & _
                       "まず始めに、上部から表領域をリストボックスから選択し、[表領域確定]ボタンを押します。" & vbCrLf & _
                       "選択されたその表領域の大きさが分析され１００ＭＢの大きさ毎のページが作成されます。" & vbCrLf & _
                       "リストボックスからページを選択し、[ページ確定]ボタンを押します。グラフが描画されます。" & vbCrLf & _
                       "下部のボタンの意味は以下の通りです。" & vbCrLf & _
                       vbCrLf & _
                       "  [エクステント表示] -------- エクステントによる表示に変更されます。" & vbCrLf & _
                       "  [ブロック表示] ------------ ブロック単位の表示に戻ります。" & vbCrLf & _
                       "  [索引選択表示] ------------ 右側の索引名をクリックする事により、クリックされた索引のみ" & vbCrLf & _
                       "                              表示されます。" & vbCrLf & _
                       "  [索引次ページ] ------------ 索引の数が多い時、次の６０個の名前が表次されます。" & vbCrLf & _
                       "  [索引前ページ] ------------ 前のページの６０個の表示に戻ります。"
            Exit Sub
        End If

        If AppCode = 88 Then
            ' Nineteen rows for eighteen lines: a blank line, five lines, a blank line and eleven
            ' item descriptions.
            SetWin("オラクル構成図解説", 19)
            TB1.Text = vbCrLf & _
                       "  オラクルの構成を図で表したものです。オラクルの書籍をみると同じような図が載っています。" & vbCrLf & _
                       "この図は実際のオラクルから情報を読み取って作図していますので、より実践的な図です。" & vbCrLf & _
                       "すべての情報の集大成です。読み取っている情報は、ＳＧＡ概略、ロールバックセグメント管理、" & vbCrLf & _
                       "リソース、コントロールファイル、バックグラウンド、初期パラメータ、ダンプファイル場所、" & vbCrLf & _
                       "アーカイブ関連、表領域情報、ログファイル情報、その他の情報です。" & vbCrLf & _
                       vbCrLf & _
                       "   ＳＧＡ　------------------------ ＳＧＡに関連した情報です。" & vbCrLf & _
                       "   ロールバックセグメント管理 ----- 自動管理か手動管理か" & vbCrLf & _
                       "   リソース ----------------------- リソースの使用状況など" & vbCrLf & _
                       "   コントロールファイル ----------- ファイルの数、名称、存在する場所など" & vbCrLf & _
                       "   バックグラウンド --------------- 現在実際に稼動しているバックグラウンドの名前" & vbCrLf & _
                       "   初期パラメータ ----------------- 起動ファイルの種類（バイナリーかテキストか）" & vbCrLf & _
                       "   ダンプファイル ----------------- ダンプされる場所" & vbCrLf & _
                       "   アーカイブ関連 ----------------- 動作モード、アーカイブの場合はその場所" & vbCrLf & _
                       "   表領域情報 --------------------- 表領域の数、大きさ、対応するファイルなど" & vbCrLf & _
                       "   ログファイル関連 --------------- REDOLOGの個数と場所、グループなど" & vbCrLf & _
                       "   その他の情報 ------------------- OS種類、ホスト名、ＤＢ名、インスタンス名、文字セット"
            Exit Sub
        End If

        If AppCode = 89 Then
            ' Eleven rows for ten lines: a blank line, four lines, a blank line and four lines.
            SetWin("ロールバックセグメント使用状況グラフ解説", 11)
            TB1.Text = vbCrLf & _
                       "　ロールバックセグメントの使用状況をグラフィックで表示します。オンラインモニターとして機能" & vbCrLf & _
                       "します。" & vbCrLf & _
                       "ユーザーがトランザクザクション処理を開始し、ロールバック・セグメントが使用されると作図が" & vbCrLf & _
                       "開始されます。" & vbCrLf & _
                       vbCrLf & _
                       "このメニューを選択すると、すべてのロールバック・セグメントが画面に表示されます。これを" & vbCrLf & _
                       "使用しているユーザーがあれば、そのユーザ名が左に現れ、どのロールバック・セグメントを使用" & vbCrLf & _
                       "しているのかを示すため、ユーザーとロールバックセグメントの間に線が引かれます。" & vbCrLf & _
                       "また同時に、そのユーザが使用している大きさだけ色が変化します。"
            Exit Sub
        End If

        If AppCode = 90 Then
            ' Seven rows for a blank line plus five lines of text.
            SetWin("カーソルグラフ解説", 7)
            TB1.Text = vbCrLf & _
                       "　オラクルのアプリケーションがオラクルと通信する時、カーソルを通して通信します。その使用" & vbCrLf & _
                       "状況を図示したものです。使用できるカーソルの最大数はパラメータによって決定されます。" & vbCrLf & _
                       "使用状況によっては、最大値を変更する必要があります。" & vbCrLf & _
                       "また、このメニューはオンラインモニターになっていますので、変化する状況を連続的に図示" & vbCrLf & _
                       "する事ができます。"
            Exit Sub
        End If

        If AppCode = 91 Then
            ' Five rows for a blank line plus three lines of text.
            SetWin("ＰＧＡメモリーグラフ解説", 5)
            TB1.Text = vbCrLf & _
                       "　オラクルのバックグラウンドプロセスやアプリケーションがオラクルと通信する時ＰＧＡメモリ" & vbCrLf & _
                       "を消費します。このメニューではその使用状況を表示します。" & vbCrLf & _
                       "このメニューもオンラインモニターになっていますので、変化する状況を連続的に図示します。"
            Exit Sub
        End If

        If AppCode = 92 Then
            ' Seven rows for a blank line plus five lines of text.
            SetWin("ユーザ使用量グラフ解説", 7)
            TB1.Text = vbCrLf & _
                       "　このメニューはユーザーの使用量をグラフ化したものです。このメニューを実行するとまず始めに" & vbCrLf & _
                       "すべてのユーザーの使用量の一覧図が出力します。内容によって色を変えて表示されています。" & vbCrLf & _
                       "その後、そのグラフの中のユーザー名をクリックすると、そのユーザーについてのされに詳しい" & vbCrLf & _
                       "情報が表示されます。" & vbCrLf & _
                       "また、どの表領域を使用しているかについても、表領域と線で結んで表示します。"
            Exit Sub
        End If

        If AppCode = 93 Then
            ' Seventeen rows for sixteen lines: a blank line, three lines, a blank line, nine
            ' lines, a blank line and one closing line. Code 94 has the same shape with processes
            ' in place of sessions.
            SetWin("オラクルセッション図解説", 17)
            TB1.Text = vbCrLf & _
                       "  このメニューはオラクルが稼動している時の全セッションを表示するためのものです。" & vbCrLf & _
                       "このメニューはオンラインモニターになっているのでタイマーの開始によってリアルタイムに" & vbCrLf & _
                       "変化する状況を図示する事が可能です。" & vbCrLf & _
                       vbCrLf & _
                       "表示の方法には、楕円表示と平面表示があり、プロセスの数が多い場合は平面表示を選択して" & vbCrLf & _
                       "下さい" & vbCrLf & _
                       "又、[円拡大],[円縮小]ボタンにより、各プロセスの円の大きさを変更する事ができます。" & vbCrLf & _
                       "平面表示が選択されている時に、円の大きさを変更すると、プロセスの位置が最適化され" & vbCrLf & _
                       "ます。" & vbCrLf & _
                       "プロセスにはユーセッションと内部セッションとバックグラウンドセッションがありますが、" & vbCrLf & _
                       "[BG非表示] ボタンを押すと、ユーザプロセスと内部プロセスが表示されます。" & vbCrLf & _
                       "この時、ボタンは [BG表示] ボタンに変更されますが、再度このボタンを押すと、元の状態" & vbCrLf & _
                       "の表示に戻ります。" & vbCrLf & _
                       vbCrLf & _
                       "新しいセッションが出現した場合、黄色の円が表示されます。"
            Exit Sub
        End If

        If AppCode = 94 Then
            ' Same seventeen-row layout as code 93. Its show and hide-background paragraph differs
            ' because it has only user and background processes.
            SetWin("オラクルプロセス図解説", 17)
            TB1.Text = vbCrLf & _
                       "  このメニューはオラクルが稼動している時の全プロセスを表示するためのものです。" & vbCrLf & _
                       "このメニューはオンラインモニターになっているのでタイマーの開始によってリアルタイムに" & vbCrLf & _
                       "変化する状況を図示する事が可能です。" & vbCrLf & _
                       vbCrLf & _
                       "表示の方法には、楕円表示と平面表示があり、プロセスの数が多い場合は平面表示を選択して" & vbCrLf & _
                       "下さい" & vbCrLf & _
                       "又、[円拡大],[円縮小]ボタンにより、各プロセスの円の大きさを変更する事ができます。" & vbCrLf & _
                       "平面表示が選択されている時に、円の大きさを変更すると、プロセスの位置が最適化され" & vbCrLf & _
                       "ます。" & vbCrLf & _
                       "プロセスにはユーザプロセスとバックグラウンドプロセスがありますが、[BG非表示]" & vbCrLf & _
                       "ボタンを押すと、ユーザプロセスのみ表示されます。" & vbCrLf & _
                       "この時、ボタンは [BG表示] ボタンに変更されますが、再度このボタンを押すと、元の状態" & vbCrLf & _
                       "の表示に戻ります。" & vbCrLf & _
                       vbCrLf & _
                       "新しいプロセスが出現した場合、黄色の円が表示されます。"
            Exit Sub
        End If

        If AppCode = 95 Then
            ' Fourteen rows for eleven lines, three spare: a blank line, six lines, a blank line
            ' and three lines describing the user, table and diagram steps.
            SetWin("表、索引系統図解説", 14)
            TB1.Text = vbCrLf & _
                         "  このメニューは表と索引の系統図を作成するためのものです。表には、一意性確保や速度性能" & vbCrLf & _
                         "の改善のため索引を作成しますが、表にどのような索引が作成されているのかグラフィックで" & vbCrLf & _
                         "確認するためのものです。一つ表に対する索引の数は最大６個まで表示されます。" & vbCrLf & _
                         "ＳＱＬ文でも確認できますが、図で確認するのがはるかに正確に把握する事が可能です。" & vbCrLf & _
                         "又、プライマリーキーを含んだ表作成直後や、索引作成直後に、仕様通り作成されているか確認" & vbCrLf & _
                         "するために使用するのも非常に有用です。" & vbCrLf & _
                         vbCrLf & _
                         "索引を設定してある表を所有しているユーザーのみリストボックスに表示されるので、そこから" & vbCrLf & _
                         "ユーザをまず選択してください。" & vbCrLf & _
                         "そのユーザの表と設定してある索引の数が表示されるので、そこから表を選択して下さい。" & vbCrLf & _
                         "選択した表の索引との相関図が表示されます。"
            Exit Sub
        End If

    End Sub
End Class

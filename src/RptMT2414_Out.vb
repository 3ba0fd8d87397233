' Prints one detail line per row of the global table gdtbMain. Each row's stock, purchase, sales,
' transfer and book-stock figures become formatted text fields, grouped by store and by the
' classification selected in gintRbnFlag1. DataInitialize runs first: it registers every field,
' stamps program id, version, sequence and print time, and fills the search-condition and
' column-heading labels from the print-range form. FetchData then walks gdtbMain with the mintI
' cursor and signals EOF after the last row. Detail_Format and the two group-footer handlers
' compute gross margin and its rate from the already formatted sales text, and stripe detail rows
' through the shared counter i.
Imports DataDynamics.ActiveReports
Imports DataDynamics.ActiveReports.Document

Public Class RptMT2414_Out
    ''' <summary>
    ''' Zero-based index of the next gdtbMain row that FetchData reads; it only grows, by one per
    ''' fetched row, and is never reset.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' Row-stripe counter shared by Detail_Format and both group footers; the starting value 1 is
    ''' replaced by 0 in DataInitialize before any row prints.
    ''' </summary>
    Private i As Integer = 1                  '* 行（奇数、偶数）判定用
    Private mintGyo As Integer
    Private mintDataMax As Integer
    ''' <summary>
    ''' The row count is taken when the report object is created, not when it runs, so gdtbMain must
    ''' already hold all its rows at construction; rows added later are never fetched.
    ''' </summary>
    Private mintDitailMax As Integer = gdtbMain.Rows.Count
    Private mintMaxPage As Integer
    Private mintPage As Integer
    Private mbln1LinePrint As Boolean
    ''' <summary>
    ''' Row being copied into the fields; FetchData sets it and is the only reader.
    ''' </summary>
    Private mRow_Main As DataRow

    ''' <summary>
    ''' Runs once before the first FetchData, so every field that FetchData and the format handlers
    ''' read or write must be added here; FetchData assigns to fields by name and relies on them
    ''' existing.
    ''' </summary>
    Private Sub RptMT2414_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        '------ 最大ページ数が１の場合
        If gintIniTotalPage = 1 Then               '最大ページ数が１の場合
            Me.Label6.Left = 9.66
            Me.txtTotalPage.SummaryRunning = DataDynamics.ActiveReports.SummaryRunning.All
            Me.txtPage.Visible = False '総ページ"No."は隠す
            Me.Label5.Visible = False  'ページ"/"は隠す
        End If

        '------ 品種項目
        If gintSENMON = 1 Then
            txtHINCOSI.Visible = True
        End If

        '-----　検索条件格納処理（印字）
        sub検索条件設定処理()

        '------ 再表示の場合、２頁目以降にもGF内容を表示する
        GrpFBUNRI.Visible = True        '再表示の場合、２頁目以降にも
        GrpFTENPO.Visible = True        '再表示の場合、２頁目以降にも
        ReportFooter.Visible = False     '再表示の場合

        '------ 項目の初期化
        Me.Fields.Add("PGMID")          'プログラムＩＤ
        Me.Fields.Add("VER")            'バージョン
        Me.Fields.Add("SEQ")            'シーケンス
        Me.Fields.Add("DATE")           '日時
        Me.Fields.Add("TITLE")          'タイトル
        Me.Fields.Add("H_TENPO_CD")     '店舗コード（ヘッダー用）
        Me.Fields.Add("H_TENPO_NM")     '店舗名（ヘッダー用）
        ' BUNRI_KEY and TENPO_KEY receive the integer classification and store codes from
        ' FetchData, formatted without separators, so equal codes always give identical key text.
        Me.Fields.Add("BUNRI_KEY")
        Me.Fields.Add("BUNRI_KEY_NM")
        Me.Fields.Add("TENPO_KEY")      'JOIN用キー　※店舗
        Me.Fields.Add("SZAI_TA_KOSU")
        Me.Fields.Add("SZAI_TA_DKEI")
        Me.Fields.Add("SZAI_TA_UKEI")
        Me.Fields.Add("SIRALL_KOSU")
        Me.Fields.Add("SIRALL_DKEI")
        Me.Fields.Add("SIRALL_UKEI")
        Me.Fields.Add("URIALL_KOSU")
        Me.Fields.Add("URIALL_DKEI")
        Me.Fields.Add("URIALL_UKEI")
        Me.Fields.Add("URIALL_NEBI")
        Me.Fields.Add("IDO_I_KOSU")
        Me.Fields.Add("IDO_I_DKEI")
        Me.Fields.Add("IDO_I_UKEI")
        Me.Fields.Add("IDO_O_KOSU")
        Me.Fields.Add("IDO_O_DKEI")
        Me.Fields.Add("IDO_O_UKEI")
        Me.Fields.Add("ZAI_R_KOSU")
        Me.Fields.Add("ZAI_R_DKEI")
        Me.Fields.Add("ZAI_R_UKEI")
        Me.Fields.Add("EZAI_TY_KOSU")
        Me.Fields.Add("EZAI_TY_DKEI")
        Me.Fields.Add("EZAI_TY_UKEI")
        Me.Fields.Add("ITAK")            '仕入/ 委託フィールドの設定
        Me.Fields.Add("SSDATE")
        Me.Fields.Add("ESDATE")
        Me.Fields.Add("UDATE")
        Me.Fields.Add("SYOHN_CD")     '商品名"Label3"に設定する値
        Me.Fields.Add("SYOHN_NM")     '商品名"Label3"に設定する値
        Me.Fields.Add("BUNRI_CD")     '分類コード
        Me.Fields.Add("BUNRI_NM")     '分類名
        Me.Fields.Add("TENPO_CD")     '店舗コード
        Me.Fields.Add("TENPO_NM")     '店舗名
        Me.Fields.Add("NYU_KOSU")     '入庫数
        Me.Fields.Add("NYU_DKEI")     '入庫金額
        Me.Fields.Add("NYU_UKEI")     '入庫売価
        Me.Fields.Add("DKIN")          '単価
        Me.Fields.Add("UKIN")          '売価

        Me.Fields.Add("HINCOSI")

        '----- ローカル変数初期化
        i = 0                              '奇数／偶数行色分け用
        Me.mintPage = 0
        Me.mintGyo = 0
        mbln1LinePrint = True                        '１行印字中かどうかのフラグ

        Me.Fields("PGMID").Value = gstrPGMID        'プログラムＩＤ
        Me.Fields("VER").Value = gstrVER            'バージョン
        ' Sequence is printed with at least one digit and no separators, e.g. 1234 prints as 1234
        ' and 0 as 0.
        Me.Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0") 'シーケンス
        Me.Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")        '日時

        'プログレスバーの最大値設定
        gcntFP.mcntFPintPbar(0) = mintDitailMax

    End Sub

#Region "データの取得"
    ''' <summary>
    ''' Called once per record: each call copies gdtbMain row mintI into the fields, advances mintI
    ''' and returns EOF = False; the call after the last row returns EOF = True and leaves the
    ''' fields as they were.
    ''' </summary>
    Private Sub RptMT2414_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        Dim intBUNRI As Integer = 0
        Dim strBUNRI_NAME As String = ""

        '----- 取得件数分つまり、最終件数になるとTrueにしてレポートを終了する
        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        'データ行取得
        mRow_Main = gdtbMain.Rows(mintI)

        '--- タイトル行の設定
        Select Case gintRbnFlag2
            Case 3
                Me.Fields("TITLE").Value = gHeaderTitle & "（月次）"
            Case 5
                Me.Fields("TITLE").Value = gHeaderTitle & "（年次）"
            Case 6
                Me.Fields("TITLE").Value = gHeaderTitle & "（期間指定）"
        End Select

        '-----　分類別（クラス/部門/分類/品種)判定
        Select Case gintRbnFlag1
            Case 1  ' 分類
                intBUNRI = CInt(mRow_Main("BUNRI"))
                strBUNRI_NAME = gFnc分類名称取得(intBUNRI)
                '小計行"「Name」"に設定する文字を作成
                txtBUNRI_Name.Text = "[" & Replace(gudt項目Data(5).mstrName.Trim, "*:", "") & "計]"
            Case 2  ' 部門
                intBUNRI = CInt(mRow_Main("BUMON"))
                strBUNRI_NAME = gFnc部門名称取得(intBUNRI)
                '小計行"「Name」"に設定する文字を作成
                txtBUNRI_Name.Text = "[" & Replace(gudt項目Data(6).mstrName.Trim, "*:", "") & "計]"
            Case 3  ' メーカー
                intBUNRI = CInt(mRow_Main("MAKER"))
                strBUNRI_NAME = gFncメーカー名称取得(intBUNRI)
                '小計行"「Name」"に設定する文字を作成
                txtBUNRI_Name.Text = "[" & Replace(gudt項目Data(8).mstrName.Trim, "*:", "") & "計]"
            Case 4  ' クラス
                intBUNRI = CInt(mRow_Main("CLASS"))
                strBUNRI_NAME = gFncクラス名称取得(intBUNRI)
                '小計行"「Name」"に設定する文字を作成
                txtBUNRI_Name.Text = "[" & Replace(gudt項目Data(12).mstrName.Trim, "*:", "") & "計]"
        End Select

        '------ JOIN用項目設定--------------------------------------
        Me.Fields("BUNRI_KEY").Value = Format(intBUNRI, "0")   'JOIN　"BUNRI_KEY" 
        Me.Fields("BUNRI_KEY_NM").Value = strBUNRI_NAME        'JOIN　"BUNRI_KEY_NM" 
        Me.Fields("BUNRI_CD").Value = Format(intBUNRI, "0")    '分類コード設定
        Me.Fields("BUNRI_NM").Value = strBUNRI_NAME            '分類名称設定
        ' "####0" prints the store code as plain digits, with 0 printing as "0".
        Me.Fields("TENPO_KEY").Value = Format(mRow_Main("TENPO"), "####0")   'JOIN　"TENPO_KEY"

        'ヘッダーに設定する値を設定
        If CInt(mRow_Main("TENPO")) = 99999 Then
            Me.Fields("H_TENPO_CD").Value = ""  '店舗コード（ヘッダー用）
            Me.Fields("H_TENPO_NM").Value = "店舗合計"     '店舗名（ヘッダー用）
            Me.Fields("TENPO_CD").Value = ""       '店舗コード
            Me.Fields("TENPO_NM").Value = "店舗合計"     '店舗名
        Else
            Me.Fields("H_TENPO_CD").Value = Format(mRow_Main("TENPO"), "####0")  '店舗コード（ヘッダー用）
            Me.Fields("H_TENPO_NM").Value = gFnc店舗名称取得(mRow_Main("TENPO"))  '店舗名（ヘッダー用）
            Me.Fields("TENPO_CD").Value = Format(mRow_Main("TENPO"), "####0")   '店舗コード
            Me.Fields("TENPO_NM").Value = gFnc店舗名称取得(mRow_Main("TENPO"))  '店舗名
        End If

        '商品名取得　"Label3"に設定する
        Me.Fields("SYOHN_CD").Value = Format(mRow_Main("SYOHN"), "###0")     '商品コード
        ' The product name lookup is given both the store code and the product code.
        Me.Fields("SYOHN_NM").Value = gFnc商品名称取得(mRow_Main("TENPO"), mRow_Main("SYOHN"))  '商品名

        '品種項目
        If gintSENMON = 1 Then
            Me.Fields("HINCOSI").Value = FncHINCOSI_GET(mRow_Main("TENPO"), mRow_Main("SYOHN"))
        Else
            Me.Fields("HINCOSI").Value = ""
        End If


        ' ITAK value 1 prints 委託 and any other value prints blank; CInt raises an error on DBNull,
        ' so the column must hold a number for every row.
        If CInt(mRow_Main("ITAK")) = 1 Then
            Me.Fields("ITAK").Value = "委託"
        Else
            Me.Fields("ITAK").Value = ""
        End If


        '-----　データ行（2行目）設定
        '在庫計算 
        Me.Fields("SZAI_TA_KOSU").Value = Format(mRow_Main("SZAI_TA_KOSU"), "####,###,##0")     ' 在庫計算     *個数
        Me.Fields("SZAI_TA_DKEI").Value = Format(mRow_Main("SZAI_TA_DKEI"), "####,###,##0")     ' 在庫計算     *単価計
        Me.Fields("SZAI_TA_UKEI").Value = Format(mRow_Main("SZAI_TA_UKEI"), "####,###,##0")     ' 在庫計算     *売価計
        '仕入＿総計                                                                      　
        Me.Fields("SIRALL_KOSU").Value = Format(mRow_Main("SIRALL_KOSU"), "####,###,##0")     ' 仕入＿総計    *個数
        Me.Fields("SIRALL_DKEI").Value = Format(mRow_Main("SIRALL_DKEI"), "####,###,##0")     ' 仕入＿総計    *単価計
        Me.Fields("SIRALL_UKEI").Value = Format(mRow_Main("SIRALL_UKEI"), "####,###,##0")     ' 仕入＿総計    *売価計
        '売上総合計                                                                      　
        Me.Fields("URIALL_KOSU").Value = Format(mRow_Main("URIALL_KOSU"), "####,###,##0")     ' 売上総合計    *個数
        Me.Fields("URIALL_DKEI").Value = Format(mRow_Main("URIALL_DKEI"), "####,###,##0")     ' 売上総合計    *単価計
        ' The printed sales-retail field takes column URIALL_URKEI, while the discount is
        ' URIALL_UKEI minus URIALL_URKEI, both converted with CDec first; for 10,000 and 9,200 the
        ' discount prints as 800.
        Me.Fields("URIALL_UKEI").Value = Format(mRow_Main("URIALL_URKEI"), "####,###,##0")     ' 売上総合計    *売価計
        Me.Fields("URIALL_NEBI").Value = Format(CDec(mRow_Main("URIALL_UKEI")) - CDec(mRow_Main("URIALL_URKEI")), "###,###,##0")     ' 売上総合計      値引き額

        '移動Ｉ    B                                                      　
        Me.Fields("IDO_I_KOSU").Value = Format(mRow_Main("IDO_I_KOSU"), "####,###,##0")     '移動Ｉ      *個数
        Me.Fields("IDO_I_DKEI").Value = Format(mRow_Main("IDO_I_DKEI"), "####,###,##0")     '移動Ｉ      *単価計
        Me.Fields("IDO_I_UKEI").Value = Format(mRow_Main("IDO_I_UKEI"), "####,###,##0")     '移動Ｉ      *売価計
        '移動Ｏ    C
        Me.Fields("IDO_O_KOSU").Value = Format(mRow_Main("IDO_O_KOSU"), "####,###,##0")     '移動Ｏ     *個数
        Me.Fields("IDO_O_DKEI").Value = Format(mRow_Main("IDO_O_DKEI"), "####,###,##0")     '移動Ｏ     *単価計
        Me.Fields("IDO_O_UKEI").Value = Format(mRow_Main("IDO_O_UKEI"), "####,###,##0")     '移動Ｏ     *売価計
        '在庫Ｒ    D
        Me.Fields("ZAI_R_KOSU").Value = Format(mRow_Main("ZAI_R_KOSU"), "####,###,##0")    '在庫Ｒ     *個数
        Me.Fields("ZAI_R_DKEI").Value = Format(mRow_Main("ZAI_R_DKEI"), "####,###,##0")    '在庫Ｒ     *単価計
        Me.Fields("ZAI_R_UKEI").Value = Format(mRow_Main("ZAI_R_UKEI"), "####,###,##0")    '在庫Ｒ     *売価計
        '帳簿在庫計算                                                                  　
        Me.Fields("EZAI_TY_KOSU").Value = Format(mRow_Main("EZAI_TY_KOSU"), "####,###,##0")  '帳簿在庫計算  *個数
        Me.Fields("EZAI_TY_DKEI").Value = Format(mRow_Main("EZAI_TY_DKEI"), "####,###,##0")  '帳簿在庫計算  *単価計
        Me.Fields("EZAI_TY_UKEI").Value = Format(mRow_Main("EZAI_TY_UKEI"), "####,###,##0")  '帳簿在庫計算  *売価計

        ' Date fields start blank so that a zero in the row leaves them blank instead of printing
        ' a zero pattern.
        Me.Fields("SSDATE").Value = ""
        Me.Fields("ESDATE").Value = ""
        Me.Fields("UDATE").Value = ""
        ' A nonzero integer is printed as groups of four, two and two digits joined by slashes,
        ' e.g. 12345678 prints as 1234/56/78; zero skips the assignment and the blank set above
        ' stays.
        If CInt(mRow_Main("SSDATE")) <> 0 Then        'SSDATE
            Me.Fields("SSDATE").Value = Format(CInt(mRow_Main("SSDATE")), "0000/00/00")
        End If
        If CInt(mRow_Main("ESDATE")) <> 0 Then        'ESDATE
            Me.Fields("ESDATE").Value = Format(CInt(mRow_Main("ESDATE")), "0000/00/00")
        End If
        If CInt(mRow_Main("UDATE")) <> 0 Then        'UDATE
            Me.Fields("UDATE").Value = Format(CInt(mRow_Main("UDATE")), "0000/00/00")
        End If

        '入庫　仕入＋移動Ｉ＋移動Ｏ
        Me.Fields("NYU_KOSU").Value = Format(CDec(mRow_Main("SIRALL_KOSU")) + CDec(mRow_Main("IDO_I_KOSU")) + CDec(mRow_Main("IDO_O_KOSU")), "####,###,##0")
        Me.Fields("NYU_DKEI").Value = Format(CDec(mRow_Main("SIRALL_DKEI")) + CDec(mRow_Main("IDO_I_DKEI")) + CDec(mRow_Main("IDO_O_DKEI")), "####,###,##0")
        Me.Fields("NYU_UKEI").Value = Format(CDec(mRow_Main("SIRALL_UKEI")) + CDec(mRow_Main("IDO_I_UKEI")) + CDec(mRow_Main("IDO_O_UKEI")), "####,###,##0")

        '単価　売価
        Me.Fields("DKIN").Value = Format(CDec(mRow_Main("DKIN")), "#,##0.00")
        Me.Fields("UKIN").Value = Format(CDec(mRow_Main("UKIN")), "#,##0.00")
        '----- 行カウンター
        mintI = mintI + 1
        'プログレスバーの現在値設定
        gcntFP.mcntFPintPbar(1) = mintI
        '---- 検索表示
        gcntFP.cntsubFP_Disp(6)

        '----- レポートの終わり
        '   T(True) なら レポートの終わり
        '   F(false) なら まだ レポートの途中
        eArgs.EOF = False

    End Sub

#End Region

#Region "明細行フォーマット時の背景色設定 & 利益額/利益率/消化率金額/消化率率　計算"
    ''' <summary>
    ''' Runs for each detail row after its fields are bound: adds a bookmark built from the printed
    ''' store, classification and product, sets the stripe colour, and derives gross margin and
    ''' margin rate from the row's sales texts.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        Dim strBunrui As String = ""                                '分類条件によって設定される文字
        Dim NumDkei As Decimal                                      '売上総合計単価
        Dim NumUkei As Decimal                                      '売上総合計売価

        ' The classification segment of the bookmark uses the same item name as the subtotal
        ' caption, minus "*:"; any other gintRbnFlag1 value gives an empty segment.
        Select Case gintRbnFlag1
            Case 1
                strBunrui = "\(" & Replace(gudt項目Data(5).mstrName.Trim, "*:", "")
            Case 2
                strBunrui = "\(" & Replace(gudt項目Data(6).mstrName.Trim, "*:", "")
            Case 3
                strBunrui = "\(" & Replace(gudt項目Data(8).mstrName.Trim, "*:", "")
            Case 4
                strBunrui = "\(" & Replace(gudt項目Data(12).mstrName.Trim, "*:", "")
        End Select

        ' The bookmark reads (店舗：code)name\(item code)name\(商品：code)name, and ActiveReports treats
        ' each backslash as a step down the bookmark tree, so store, classification and product
        ' nest in that order. Store and product codes are reparsed with CInt and CLng from box
        ' text, so those boxes must hold digits.
        Me.Detail.AddBookmark("(店舗：" & Format(CInt(txtTENPO_KEY.Text), "0") & ")" & lblH_TENPO_NM.Text & strBunrui & Format(CInt(Me.Fields("BUNRI_KEY").Value), "0") & ")" & CStr(Me.Fields("BUNRI_KEY_NM").Value).Trim & "\(商品：" & Format(CLng(txtSYOHN_CD.Text), "0") & ")" & txtSYOHN_NM.Text)
        ''------------------------ 背景色セット
        If i Mod 2 = 0 Then
            Me.Detail.BackColor = Color.White
        Else
            Me.Detail.BackColor = Color.WhiteSmoke
        End If
        i = i + 1

        '利益額/利益率/ 利益額 = Ｅ - D
        '    　　　　　　 利益率 = 利益額 / Ｅ
        'Ｄに売上総合計単価、Ｅに売上総合計売価をいれ計算する
        '単価C,売価Eが0または1未満(負数は含めない) の場合どちらかが0の 為、0割にならさせないように、処理しないようにする

        NumDkei = txtURIALL_DKEI.Text
        NumUkei = txtURIALL_UKEI.Text

        ' Margin is retail minus cost; for retail 1,000 and cost 700 it prints 300.
        txtSORI.Text = Format(NumUkei - NumDkei, "####,###,##0")

        ' The rate is left blank when either amount is below 1, which also covers a zero retail
        ' total, so no division by zero occurs; retail 1,000 and cost 700 give 300 / 1,000,
        ' printed as 30.00%, and a negative margin with both amounts of at least 1 prints as a
        ' negative percent.
        If NumDkei < 1 Or NumUkei < 1 Then
            txtSORIRITU.Text = ""
        Else
            txtSORIRITU.Text = Format((NumUkei - NumDkei) / NumUkei, "##0.00%")
        End If
    End Sub
#End Region

#Region "グループフッター（ＧＦ）時の背景色設定 & 利益額/利益率/消化率金額/消化率率　計算:分類"
    ''' <summary>
    ''' Classification footer counterpart of the detail calculation, reading the classification
    ''' total boxes and applying the same blank-rate rule.
    ''' </summary>
    Private Sub GrpFBUNRI_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFBUNRI.Format
        Dim NumDkei As Decimal                                      '売上総合計単価
        Dim NumUkei As Decimal                                      '売上総合計売価

        ' Resetting the stripe counter here makes the first detail row of the next classification
        ' print white.
        i = 0

        '利益額/利益率/ 利益額 = Ｅ - D
        '    　　　　　　 利益率 = 利益額 / Ｅ
        'Ｄに売上総合計単価、Ｅに売上総合計売価をいれ計算する
        '単価C,売価Eが0または1未満(負数は含めない) の場合どちらかが0の 為、0割にならさせないように、処理しないようにする

        NumDkei = txtBUNRI_URIALL_DKEI.Text
        NumUkei = txtBUNRI_URIALL_UKEI.Text

        ' Margin example as in the detail row: totals of 50,000 retail and 40,000 cost print
        ' 10,000 and, below, 20.00%.
        txtBUNRI_SORI.Text = Format(NumUkei - NumDkei, "####,###,##0")

        If NumDkei < 1 Or NumUkei < 1 Then
            txtBUNRI_SORIRITU.Text = ""
        Else
            txtBUNRI_SORIRITU.Text = Format((NumUkei - NumDkei) / NumUkei, "##0.00%")
        End If
        '-------- ﾍｯﾀﾞｰ、明細、ﾌｯﾀﾞｰを分ける----------
        If gintRbnFlag3 = 2 Then
            GrpFBUNRI.NewPage = DataDynamics.ActiveReports.NewPage.After
        End If

    End Sub

#End Region

#Region "グループフッター（ＧＦ）時の背景色設定 & 利益額/利益率/消化率金額/消化率率　計算:店舗"
    ''' <summary>
    ''' Store footer counterpart, reading the store total boxes with the same margin and blank-rate
    ''' rule.
    ''' </summary>
    Private Sub GrpFTENPO_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFTENPO.Format
        Dim NumDkei As Decimal                                      '売上総合計単価
        Dim NumUkei As Decimal                                      '売上総合計売価

        ' Resetting here makes the first detail row after a store change print white as well.
        i = 0

        '利益額/利益率/ 利益額 = Ｅ - D
        '    　　　　　　 利益率 = 利益額 / Ｅ
        'Ｄに売上総合計単価、Ｅに売上総合計売価をいれ計算する
        '単価C,売価Eが0または1未満(負数は含めない) の場合どちらかが0の 為、0割にならさせないように、処理しないようにする

        NumDkei = txtTENPO_URIALL_DKEI.Text
        NumUkei = txtTENPO_URIALL_UKEI.Text

        txtTENPO_SORI.Text = Format(NumUkei - NumDkei, "####,###,##0")

        If NumDkei < 1 Or NumUkei < 1 Then
            txtTENPO_SORIRITU.Text = ""
        Else
            txtTENPO_SORIRITU.Text = Format((NumUkei - NumDkei) / NumUkei, "##0.00%")
        End If
    End Sub

#End Region

#Region "検索条件の設定"
    ''' <summary>
    ''' Collects the search conditions active on gFrmプリント範囲 into a table, orders the rows by POSY
    ''' and prints them into the lbl1–lbl10 slots, then sets the radio-box captions lbl11–lbl13 and
    ''' the 22 column headings.
    ''' </summary>
    Private Sub sub検索条件設定処理()

        Dim dtbDataView As DataView
        Dim dtbTitle As New DataTable
        Dim ncnt As Integer
        Dim strSortCol As String = " POSY "

        Dim intTableNo As Integer

        '------ タイトル用データテーブル作成
        subdtbTilet_New_Set(dtbTitle)

        ' 検索条件データテーブル作成
        ncnt = -1
        Sub検索条件格納(dtbTitle, ncnt)
        dtbDataView = dtbTitle.DefaultView
        ' Sorting only changes the view, so rows are copied through it into an empty clone to get
        ' a table whose physical order is the POSY order; Sub検索条件設定 reads rows by position.
        Dim AfterDtb As DataTable = dtbTitle.Clone()

        ' Rows added with POSY 3, 1 and 2 come out as 1, 2, 3, so the POSY 1 row lands in lbl1;
        ' the row count, and so ncnt, is unchanged by sorting.
        dtbDataView.Sort = strSortCol

        For Each drvv As DataRowView In dtbDataView

            AfterDtb.ImportRow(drvv.Row)

        Next

        dtbTitle.Clear()
        dtbTitle = AfterDtb

        '------ 用紙に条件をセット
        Sub検索条件設定(dtbTitle, ncnt)
        dtbTitle = Nothing

        '2016/09/16 メーカーを追加 start
        'ラジオボックス"メーカー/規格"
        intTableNo = 2
        ' Caption is the group name, two spaces and the name of the option selected by
        ' gintRbn2_Type (1 to 8); when the flag is not 1 or the type is outside 1 to 8 the label
        ' keeps its design-time text and visibility.
        If gudtラジオボックス項目Data(intTableNo).mintFlag = 1 Then
            Me.lbl11.Visible = True             'ラジオボックス　メーカー/規格
            '項目名称　選択値１～４又は'0'がセットされる
            Select Case gintRbn2_Type
                Case 1
                    Me.lbl11.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm1            '項目名称セット
                Case 2
                    Me.lbl11.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm2            '項目名称セット
                Case 3
                    Me.lbl11.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm3            '項目名称セット
                Case 4
                    Me.lbl11.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm4            '項目名称セット
                Case 5
                    Me.lbl11.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm5            '項目名称セット
                Case 6
                    Me.lbl11.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm6            '項目名称セット
                Case 7
                    Me.lbl11.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm7            '項目名称セット
                Case 8
                    Me.lbl11.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm8            '項目名称セット
            End Select
        End If
        'ラジオボックス"並び順"
        intTableNo = 1
        ' Same caption rule for radio entry 1 with gintRbn1_Type, and below for entry 3 with
        ' gintRbn3_Type into lbl13.
        If gudtラジオボックス項目Data(intTableNo).mintFlag = 1 Then
            Me.lbl12.Visible = True             'ラジオボックス　並び順
            '項目名称　選択値１～４又は'0'がセットされる
            Select Case gintRbn1_Type
                Case 1
                    Me.lbl12.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm1            '項目名称セット
                Case 2
                    Me.lbl12.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm2            '項目名称セット
                Case 3
                    Me.lbl12.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm3            '項目名称セット
                Case 4
                    Me.lbl12.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm4            '項目名称セット
                Case 5
                    Me.lbl12.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm5            '項目名称セット
                Case 6
                    Me.lbl12.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm6            '項目名称セット
                Case 7
                    Me.lbl12.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm7            '項目名称セット
                Case 8
                    Me.lbl12.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm8            '項目名称セット
            End Select
        End If
        'ラジオボックス"委託扱い"
        intTableNo = 3
        If gudtラジオボックス項目Data(intTableNo).mintFlag = 1 Then
            Me.lbl13.Visible = True             'ラジオボックス　委託扱い
            '項目名称　選択値１～４又は'0'がセットされる
            Select Case gintRbn3_Type
                Case 1
                    Me.lbl13.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm1            '項目名称セット
                Case 2
                    Me.lbl13.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm2            '項目名称セット
                Case 3
                    Me.lbl13.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm3            '項目名称セット
                Case 4
                    Me.lbl13.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm4            '項目名称セット
                Case 5
                    Me.lbl13.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm5            '項目名称セット
                Case 6
                    Me.lbl13.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm6            '項目名称セット
                Case 7
                    Me.lbl13.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm7            '項目名称セット
                Case 8
                    Me.lbl13.Text = gudtラジオボックス項目Data(intTableNo).mstrGbxNm & Space(2) & gudtラジオボックス項目Data(intTableNo).mstrchkNm8            '項目名称セット
            End Select
        End If
        '2016/09/16 メーカーを追加 end

        'ヘッダー
        '在庫計算
        intTableNo = 1
        ' All 22 column headings come from header entry 1, one heading per label in order.
        lblH01.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm1
        lblH02.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm2
        lblH03.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm3
        lblH04.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm4
        lblH05.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm5
        lblH06.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm6
        lblH07.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm7
        lblH08.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm8
        lblH09.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm9
        lblH10.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm10
        lblH11.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm11
        lblH12.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm12
        lblH13.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm13
        lblH14.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm14
        lblH15.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm15
        lblH16.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm16
        lblH17.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm17
        lblH18.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm18
        lblH19.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm19
        lblH20.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm20
        lblH21.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm21
        lblH22.Text = gudt帳票ヘッダー項目Data(intTableNo).mstrHeaderNm22

    End Sub

    ''' <summary>
    ''' Defines the five columns of the condition table with defaults, so a row whose To part is
    ''' never set keeps To empty and TOFLAG 0. Clear removes rows only, so calling this twice on the
    ''' same table would fail on duplicate column names.
    ''' </summary>
    Private Sub subdtbTilet_New_Set(ByRef dtbtitle As DataTable)
        '------ タイトル用データテーブル作成
        dtbtitle.Clear()
        '項目名称
        dtbtitle.Columns.Add("NAME", GetType(System.String))
        '項目Ｙ軸
        dtbtitle.Columns.Add("POSY", GetType(System.Int32))
        '検索範囲 From
        dtbtitle.Columns.Add("FROM", GetType(System.String))
        '検索範囲 To / 区間カラムPRINT有無
        dtbtitle.Columns.Add("To", GetType(System.String))
        ' The column is created as "To" but filled as "TO" elsewhere; DataTable looks up a column
        ' name without regard to case when only one spelling exists, so both refer to this column.
        dtbtitle.Columns.Add("TOFLAG", GetType(System.Int32))

        dtbtitle.Columns("NAME").DefaultValue = ""
        dtbtitle.Columns("POSY").DefaultValue = 0
        dtbtitle.Columns("FROM").DefaultValue = ""
        dtbtitle.Columns("To").DefaultValue = ""
        dtbtitle.Columns("TOFLAG").DefaultValue = 0
    End Sub

    ''' <summary>
    ''' Walks the 23 print-range items and appends one row per active condition, copying the item's
    ''' POSY, its name with every "*" removed, and the From/To box texts; intJ is raised once per
    ''' appended row. The loop counter is a local i, so the class-level stripe counter is not
    ''' touched.
    ''' </summary>
    Private Sub Sub検索条件格納(ByRef dtbTitle As DataTable, ByRef intJ As Integer)
        Dim drow As DataRow
        Dim i As Integer

        For i = 1 To 23
            With gFrmプリント範囲
            Select Case i
                Case 1 '店舗
                    '項目「全社」指定がなくかつ、単一店舗指定がある場合（普通はない）又は、
                    '単一店舗運用の場合
                    If .gudt項目Data(i).mintFlag = 1 Or gintIni処理店舗 <> 99999 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt店舗From.Text
                        If gintIni処理店舗 = 99999 Then
                            drow("TO") = gFrmプリント範囲.txt店舗To.Text
                            drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        End If
                        dtbTitle.Rows.Add(drow)
                    End If

                    '------ 自由選択の場合
                    If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = "自由選択"
                        drow("TO") = ""
                        drow("TOFLAG") = 0
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 2  '年月

                    ' The year-month row depends on whether the form's label is visible, not on
                    ' the item flag.
                    If gFrmプリント範囲.lbl年月.Visible = True Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt年月From.Text
                        drow("TO") = gFrmプリント範囲.txt年月To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 3  '日付

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt日付From.Text
                        ' TOFLAG is forced to 1 whenever the To box is visible instead of taken
                        ' from mintToTxtFlag; a hidden To box leaves the defaults.
                        If gFrmプリント範囲.txt日付To.Visible Then
                            drow("TO") = gFrmプリント範囲.txt日付To.Text
                            drow("TOFLAG") = 1
                        End If
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 4 '大分類

                    ' For items from here on, flag 1 adds one row with From, To and the item's own
                    ' mintToTxtFlag; any other flag adds nothing unless a 自由選択 test follows.
                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt大分類From.Text
                        drow("TO") = gFrmプリント範囲.txt大分類To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 5 '分類

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt分類From.Text
                        drow("TO") = gFrmプリント範囲.txt分類To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 6 '部門

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt部門From.Text
                        drow("TO") = gFrmプリント範囲.txt部門To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                    '項目「部門」単一指定の場合、かつ選択ボタンが「自由選択」以外の場合
                    If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = "自由選択"
                        drow("TO") = ""
                        drow("TOFLAG") = 0
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 7 '仕入先

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt仕入先From.Text
                        drow("TO") = gFrmプリント範囲.txt仕入先To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                    '項目「仕入先」単一指定の場合、かつ選択ボタンが「自由選択」以外の場合
                    If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = "自由選択"
                        drow("TO") = ""
                        drow("TOFLAG") = 0
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 8 'メーカー

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txtメーカーFrom.Text
                        drow("TO") = gFrmプリント範囲.txtメーカーTo.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                    '項目「ﾒｰｶｰ」単一指定の場合、かつ選択ボタンが「自由選択」以外の場合
                    If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = "自由選択"
                        drow("TO") = ""
                        drow("TOFLAG") = 0
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 9 '商品

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt商品From.Text
                        drow("TO") = gFrmプリント範囲.txt商品To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 10 '得意先

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt得意先From.Text
                        drow("TO") = gFrmプリント範囲.txt得意先To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 11 '担当者

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt担当者From.Text
                        drow("TO") = gFrmプリント範囲.txt担当者To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 12 'クラス

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txtクラスFrom.Text
                        drow("TO") = gFrmプリント範囲.txtクラスTo.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 13 '委託

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt委託From.Text
                        drow("TO") = gFrmプリント範囲.txt委託To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 14 'レポート

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txtレポートFrom.Text
                        drow("TO") = gFrmプリント範囲.txtレポートTo.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 15 'レジ

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txtレジFrom.Text
                        drow("TO") = gFrmプリント範囲.txtレジTo.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 16 '品番

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt品番From.Text
                        drow("TO") = gFrmプリント範囲.txt品番to.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 17 'カラー

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txtカラーFrom.Text
                        drow("TO") = gFrmプリント範囲.txtカラーTo.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 18 'サイズ

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txtサイズFrom.Text
                        drow("TO") = gFrmプリント範囲.txtサイズTo.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 19 '季節

                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt季節From.Text
                        drow("TO") = gFrmプリント範囲.txt季節To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                    '項目「季節」単一指定の場合、かつ選択ボタンが「自由選択」以外の場合
                    If .gudt項目Data(i).mintFlag = 10 Or .gudt項目Data(i).mintFlag = 11 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = "自由選択"
                        drow("TO") = ""
                        drow("TOFLAG") = 0
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 20 '年月日
                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt年月日From.Text
                        drow("TO") = gFrmプリント範囲.txt年月日To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 21 '年月日２
                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt年月日２From.Text
                        drow("TO") = gFrmプリント範囲.txt年月日２To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 22 '年月日３
                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt年月日３From.Text
                        drow("TO") = gFrmプリント範囲.txt年月日３To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

                Case 23 '年月日４
                    If .gudt項目Data(i).mintFlag = 1 Then
                        intJ = intJ + 1
                        drow = dtbTitle.NewRow()
                        drow("POSY") = .gudt項目Data(i).mintPosY
                        drow("NAME") = Replace(.gudt項目Data(i).mstrName, "*", "")
                        drow("FROM") = gFrmプリント範囲.txt年月日４From.Text
                        drow("TO") = gFrmプリント範囲.txt年月日４To.Text
                        drow("TOFLAG") = .gudt項目Data(i).mintToTxtFlag
                        dtbTitle.Rows.Add(drow)
                    End If

            End Select
            End With
        Next i
    End Sub

    '***************************************************************************************************
    '*
    '* 機能　: 画面情報の用紙への設定をする
    '*
    '* 備考　:  dtbTitle  :用紙に印字するデータの入っているデータテーブル
    '*          intmax    :dtbTitleの行数
    '*
    '***************************************************************************************************
    Private Sub Sub検索条件設定(ByVal dtbTitle As DataTable, ByVal intmax As Integer)
        Dim drw As DataRow
        Dim inti As Integer

        ' intmax is the last row index, so 0 To intmax visits every row, and −1 skips the loop.
        For inti = 0 To intmax
            drw = dtbTitle.Rows(inti)
            Select Case inti
                Case 0 '店舗
                    ' TOFLAG 1 shows the range separator and To label with the To text; otherwise
                    ' only name and From are made visible and the To parts keep their design-time
                    ' state.
                    If CInt(drw("TOFLAG")) = 1 Then
                        Me.lbl1Kara.Visible = True          '範囲指定ある・なし
                        Me.lbl1To.Visible = True
                        Me.lbl1To.Text = drw("TO")          '検索条件（To）
                    End If
                    Me.lbl1.Visible = True
                    Me.lbl1From.Visible = True
                    Me.lbl1.Text = drw("NAME")          '項目名称
                    Me.lbl1From.Text = drw("FROM")      '検索条件（From)
                Case 1 '分類年月
                    If CInt(drw("TOFLAG")) = 1 Then
                        Me.lbl2Kara.Visible = True          '範囲指定ある・なし
                        Me.lbl2To.Visible = True
                        Me.lbl2To.Text = drw("TO")          '検索条件（To）
                    End If
                    Me.lbl2.Visible = True
                    Me.lbl2From.Visible = True
                    Me.lbl2.Text = drw("NAME")          '項目名称
                    Me.lbl2From.Text = drw("FROM")      '検索条件（From)
                Case 2 '大分類
                    If CInt(drw("TOFLAG")) = 1 Then
                        Me.lbl3Kara.Visible = True          '範囲指定ある・なし
                        Me.lbl3To.Visible = True
                        Me.lbl3To.Text = drw("TO")          '検索条件（To）
                    End If
                    Me.lbl3.Visible = True
                    Me.lbl3From.Visible = True
                    Me.lbl3.Text = drw("NAME")          '項目名称
                    Me.lbl3From.Text = drw("FROM")      '検索条件（From)
                Case 3 '分類
                    If CInt(drw("TOFLAG")) = 1 Then
                        Me.lbl4Kara.Visible = True          '範囲指定ある・なし
                        Me.lbl4To.Visible = True
                        Me.lbl4To.Text = drw("TO")          '検索条件（To）
                    End If
                    Me.lbl4.Visible = True
                    Me.lbl4From.Visible = True
                    Me.lbl4.Text = drw("NAME")          '項目名称
                    Me.lbl4From.Text = drw("FROM")      '検索条件（From)
                Case 4 '部門
                    If CInt(drw("TOFLAG")) = 1 Then
                        Me.lbl5Kara.Visible = True          '範囲指定ある・なし
                        Me.lbl5To.Visible = True
                        Me.lbl5To.Text = drw("TO")          '検索条件（To）
                    End If
                    Me.lbl5.Visible = True
                    Me.lbl5From.Visible = True
                    Me.lbl5.Text = drw("NAME")          '項目名称
                    Me.lbl5From.Text = drw("FROM")      '検索条件（From)
                Case 5 '仕入先
                    If CInt(drw("TOFLAG")) = 1 Then
                        Me.lbl6Kara.Visible = True          '範囲指定ある・なし
                        Me.lbl6To.Visible = True
                        Me.lbl6To.Text = drw("TO")          '検索条件（To）
                    End If
                    Me.lbl6.Visible = True
                    Me.lbl6From.Visible = True
                    Me.lbl6.Text = drw("NAME")          '項目名称
                    Me.lbl6From.Text = drw("FROM")      '検索条件（From)
                Case 6 '得意先
                    If CInt(drw("TOFLAG")) = 1 Then
                        Me.lbl7Kara.Visible = True          '範囲指定ある・なし
                        Me.lbl7To.Visible = True
                        Me.lbl7To.Text = drw("TO")          '検索条件（To）
                    End If
                    Me.lbl7.Visible = True
                    Me.lbl7From.Visible = True
                    Me.lbl7.Text = drw("NAME")          '項目名称
                    Me.lbl7From.Text = drw("FROM")      '検索条件（From)
                Case 7 '担当者
                    If CInt(drw("TOFLAG")) = 1 Then
                        Me.lbl8Kara.Visible = True          '範囲指定ある・なし
                        Me.lbl8To.Visible = True
                        Me.lbl8To.Text = drw("TO")          '検索条件（To）
                    End If
                    Me.lbl8.Visible = True
                    Me.lbl8From.Visible = True
                    Me.lbl8.Text = drw("NAME")          '項目名称
                    Me.lbl8From.Text = drw("FROM")      '検索条件（From)
                Case 8 '委託
                    If CInt(drw("TOFLAG")) = 1 Then
                        Me.lbl9Kara.Visible = True          '範囲指定ある・なし
                        Me.lbl9To.Visible = True
                        Me.lbl9To.Text = drw("TO")          '検索条件（To）
                    End If
                    Me.lbl9.Visible = True
                    Me.lbl9From.Visible = True
                    Me.lbl9.Text = drw("NAME")          '項目名称
                    Me.lbl9From.Text = drw("FROM")      '検索条件（From)
                Case 9 'レポート
                    If CInt(drw("TOFLAG")) = 1 Then
                        Me.lbl10Kara.Visible = True          '範囲指定ある・なし
                        Me.lbl10To.Visible = True
                        Me.lbl10To.Text = drw("TO")          '検索条件（To）
                    End If
                    Me.lbl10.Visible = True
                    Me.lbl10From.Visible = True
                    Me.lbl10.Text = drw("NAME")          '項目名称
                    Me.lbl10From.Text = drw("FROM")      '検索条件（From)
            End Select
        Next
    End Sub
#End Region
End Class

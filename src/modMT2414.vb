Imports System.Configuration
Imports System.IO

'***************************************************************************************************
'*
'* 機能　: MT2414 在庫受払表　共通変数・名称取得・起動処理
'*
'* 起動　: MT2414.exe <データファイル> [<出力ファイル>]
'*
'***************************************************************************************************
Public Module modMT2414

    '------ 印刷範囲画面の項目定義
    Public Structure 項目Data
        ''' <summary>
        ''' sub定義設定 fills these fields from the KOMOKU columns NAME, FLAG, POSY and TOTXTFLAG, the
        ''' field names without their first four letters.
        ''' </summary>
        Public mstrName As String           '項目名称
        Public mintFlag As Integer          '1:範囲指定 10,11:自由選択
        Public mintPosY As Integer          '画面上のＹ位置
        Public mintToTxtFlag As Integer     '1:To 欄あり
    End Structure

    '------ 印刷範囲画面のラジオボックス定義
    Public Structure ラジオボックス項目Data
        ''' <summary>
        ''' Filled from the RADIO columns FLAG, GBXNM and CHKNM1 to CHKNM8.
        ''' </summary>
        Public mintFlag As Integer          '1:印字する
        Public mstrGbxNm As String          'グループ名
        Public mstrchkNm1 As String         '選択肢名１～８
        Public mstrchkNm2 As String
        Public mstrchkNm3 As String
        Public mstrchkNm4 As String
        Public mstrchkNm5 As String
        Public mstrchkNm6 As String
        Public mstrchkNm7 As String
        Public mstrchkNm8 As String
    End Structure

    '------ 帳票の列見出し
    Public Structure 帳票ヘッダー項目Data
        ''' <summary>
        ''' Filled from the HEADER columns HEADERNM1 to HEADERNM22.
        ''' </summary>
        Public mstrHeaderNm1 As String
        Public mstrHeaderNm2 As String
        Public mstrHeaderNm3 As String
        Public mstrHeaderNm4 As String
        Public mstrHeaderNm5 As String
        Public mstrHeaderNm6 As String
        Public mstrHeaderNm7 As String
        Public mstrHeaderNm8 As String
        Public mstrHeaderNm9 As String
        Public mstrHeaderNm10 As String
        Public mstrHeaderNm11 As String
        Public mstrHeaderNm12 As String
        Public mstrHeaderNm13 As String
        Public mstrHeaderNm14 As String
        Public mstrHeaderNm15 As String
        Public mstrHeaderNm16 As String
        Public mstrHeaderNm17 As String
        Public mstrHeaderNm18 As String
        Public mstrHeaderNm19 As String
        Public mstrHeaderNm20 As String
        Public mstrHeaderNm21 As String
        Public mstrHeaderNm22 As String
    End Structure

    ''' <summary>
    ''' The MAIN table of the loaded DataSet itself, not a copy, so a change to its rows is seen by
    ''' anything that reads the DataSet.
    ''' </summary>
    Public gdtbMain As DataTable                        '帳票の明細データ
    Public gintIniTotalPage As Integer                  'INI 最大ページ数（1:ページ番号のみ）
    Public gintIni処理店舗 As Integer                   'INI 処理店舗（99999:全店舗）
    Public gintSENMON As Integer                        'INI 専門（1:品種を印字）
    Public gstrPGMID As String = "MT2414"               'プログラムＩＤ
    ''' <summary>
    ''' The assembly's version as text; the test of the heading expects it after "VER".
    ''' </summary>
    Public gstrVER As String = GetType(modMT2414).Assembly.GetName().Version.ToString()  'バージョン
    Public gHeaderTitle As String                       'タイトル
    Public gintRbnFlag1 As Integer                      '分類別 1:分類 2:部門 3:メーカー 4:クラス
    Public gintRbnFlag2 As Integer                      '期間 3:月次 5:年次 6:期間指定
    Public gintRbnFlag3 As Integer                      '2:分類ごとに改ページ
    Public gintRbn1_Type As Integer                     'ラジオボックス選択値（並び順）
    Public gintRbn2_Type As Integer                     'ラジオボックス選択値（メーカー/規格）
    Public gintRbn3_Type As Integer                     'ラジオボックス選択値（委託扱い）
    ''' <summary>
    ''' VB bounds are inclusive, so this has 24 elements (0 to 23), indexed by each row's NO; the
    ''' radio array takes NO 0 to 3 and the header array NO 0 to 1.
    ''' </summary>
    Public gudt項目Data(23) As 項目Data
    Public gudtラジオボックス項目Data(3) As ラジオボックス項目Data
    Public gudt帳票ヘッダー項目Data(1) As 帳票ヘッダー項目Data
    Public gobjCommDB As CommDB
    Public gcntFP As cntFP
    Public gFrmプリント範囲 As Frmプリント範囲

    ''' <summary>
    ''' Exit codes: 2 when no data file is given, 1 when loading fails, and 0 once the report is
    ''' written. Errors raised while the report is made are not caught here.
    ''' </summary>
    Public Function Main(ByVal args() As String) As Integer
        If args.Length = 0 Then
            Console.Error.WriteLine("使い方: MT2414.exe <データファイル> [<出力ファイル>]")
            Return 2
        End If
        Try
            sub初期設定(args(0))
        Catch ex As Exception
            Console.Error.WriteLine("データファイルを読めません: " & args(0) & " (" & ex.Message & ")")
            Return 1
        End Try
        Dim docReport = Fncレポート作成()
        ' FileMode.Create makes the output file or empties an existing one; with no second
        ' argument the report goes to standard output. Disposing the writer flushes it and closes
        ' the stream under it.
        Using writer As New StreamWriter(If(args.Length > 1, New FileStream(args(1), FileMode.Create), Console.OpenStandardOutput()))
            docReport.Save(writer)
        End Using
        Return 0
    End Function

    '***************************************************************************************************
    '* 機能　: データファイルを読み、共通変数と印刷範囲画面を設定する
    '***************************************************************************************************
    Public Sub sub初期設定(ByVal strDataPath As String)
        gobjCommDB = New CommDB(strDataPath)
        With gobjCommDB.mdsData
            gdtbMain = .Tables("MAIN")

            gintIniTotalPage = CInt(ConfigurationManager.AppSettings("TotalPage"))
            gintIni処理店舗 = CInt(ConfigurationManager.AppSettings("処理店舗"))
            gintSENMON = CInt(ConfigurationManager.AppSettings("SENMON"))

            ' Only the first SETTEI row is read; an empty table throws here, and Main turns that
            ' into exit code 1.
            Dim drow As DataRow = .Tables("SETTEI").Rows(0)
            gHeaderTitle = CStr(drow("TITLE"))
            gintRbnFlag1 = CInt(drow("RBNFLAG1"))
            gintRbnFlag2 = CInt(drow("RBNFLAG2"))
            gintRbnFlag3 = CInt(drow("RBNFLAG3"))
            gintRbn1_Type = CInt(drow("RBN1_TYPE"))
            gintRbn2_Type = CInt(drow("RBN2_TYPE"))
            gintRbn3_Type = CInt(drow("RBN3_TYPE"))

            ' The definitions are read before the screen is built, and KOMOKU is read again by the
            ' screen for the entered texts.
            sub定義設定(.Tables("KOMOKU"), gudt項目Data)
            sub定義設定(.Tables("RADIO"), gudtラジオボックス項目Data)
            sub定義設定(.Tables("HEADER"), gudt帳票ヘッダー項目Data)

            gFrmプリント範囲 = New Frmプリント範囲
            gFrmプリント範囲.sub画面設定(.Tables("KOMOKU"))
            ' Show returns at once without waiting for the user, so the report is made from the
            ' texts the data put in the boxes.
            gFrmプリント範囲.Show()
        End With
    End Sub

    ''' <summary>
    ''' Fills udtData(NO) from each row: every field takes the column named as the field without
    ''' its four-letter prefix (mstrName → NAME, mstrchkNm1 → CHKNM1).
    ''' </summary>
    Private Sub sub定義設定(Of T As Structure)(ByVal dtb As DataTable, ByVal udtData() As T)
        ' obj is typed as ValueType so that each T is boxed once and SetValue changes that box. A
        ' variable of type T would hand SetValue a boxed copy, and every assignment would be lost.
        For Each drow As DataRow In dtb.Rows
            Dim obj As ValueType = New T
            For Each fld In GetType(T).GetFields()
                ' E.g. mstrchkNm1 → "chkNm1" → CHKNM1, and mstrHeaderNm12 → HEADERNM12. The value
                ' goes in without conversion, so the schema's column type must match the field's
                ' type, and a DBNull makes SetValue throw.
                fld.SetValue(obj, drow(fld.Name.Substring(4).ToUpper()))
            Next
            ' A NO outside the array throws; a duplicate NO replaces the earlier row's values.
            udtData(CInt(drow("NO"))) = CType(obj, T)
        Next
    End Sub

    '***************************************************************************************************
    '* 機能　: 進捗を表示し、印刷連番を採番して帳票を作成する。連番はデータに書き戻す
    '***************************************************************************************************
    Public Function Fncレポート作成() As DataDynamics.ActiveReports.Document.Document
        ' Order matters: the number is taken before Run so the heading can print it, and it is
        ' saved only after Run returns. If Run throws, the file keeps the old number. E.g. SEQ 41
        ' gives 42, and 999 wraps to 1.
        gcntFP = New cntFP
        gcntFP.Show()
        gobjCommDB.subPrintSEQ_999採番()
        Dim rpt As New RptMT2414_Out        'gdtbMain は作成前に設定済みであること
        rpt.Run()
        ' Writes the whole DataSet back to the path it was read from, so the next start continues
        ' the numbering.
        gobjCommDB.sub保存()
        Return rpt.Document
    End Function

#Region "名称取得"
    Public Function gFnc店舗名称取得(ByVal int店舗 As Integer) As String
        Return Fncマスタ取得("M_TENPO", "NAME", int店舗)
    End Function

    Public Function gFnc分類名称取得(ByVal int分類 As Integer) As String
        Return Fncマスタ取得("M_BUNRI", "NAME", int分類)
    End Function

    Public Function gFnc部門名称取得(ByVal int部門 As Integer) As String
        Return Fncマスタ取得("M_BUMON", "NAME", int部門)
    End Function

    Public Function gFncメーカー名称取得(ByVal intメーカー As Integer) As String
        Return Fncマスタ取得("M_MAKER", "NAME", intメーカー)
    End Function

    Public Function gFncクラス名称取得(ByVal intクラス As Integer) As String
        Return Fncマスタ取得("M_CLASS", "NAME", intクラス)
    End Function

    ''' <summary>
    ''' The key values must come in the order of M_SYOHN's primary key columns, here store then
    ''' product.
    ''' </summary>
    Public Function gFnc商品名称取得(ByVal int店舗 As Integer, ByVal lng商品 As Long) As String
        Return Fncマスタ取得("M_SYOHN", "NAME", int店舗, lng商品)
    End Function

    ''' <summary>
    ''' The same product row as gFnc商品名称取得, read from its HINCOSI column.
    ''' </summary>
    Public Function FncHINCOSI_GET(ByVal int店舗 As Integer, ByVal lng商品 As Long) As String
        Return Fncマスタ取得("M_SYOHN", "HINCOSI", int店舗, lng商品)
    End Function

    ''' <summary>
    ''' The column of the master row whose primary key is objKey; "" when there is none.
    ''' </summary>
    Private Function Fncマスタ取得(ByVal strTable As String, ByVal strColumn As String, ByVal ParamArray objKey() As Object) As String
        ' Rows.Find needs the table to exist with a primary key defined by the schema, or it
        ' throws; objKey must give one value per key column.
        Dim drow As DataRow = gobjCommDB.mdsData.Tables(strTable).Rows.Find(objKey)
        If drow Is Nothing Then Return ""
        ' The column must hold a value, because CStr throws on DBNull.
        Return CStr(drow(strColumn))
    End Function
#End Region

End Module

Imports System.Windows.Forms

'***************************************************************************************************
'*
'* 機能　: 印刷範囲指定画面　利用者が入力した検索条件（From/To）を持ち、帳票の見出しに渡す
'*
'* 備考　: 項目１～２３の From/To 欄。gudt項目Data は共通変数の gudt項目Data と同じもの
'*
'***************************************************************************************************
Public Class Frmプリント範囲
    Inherits Form

    ''' <summary>
    ''' Only item 2 (年月) has a label here; sub画面設定 shows or hides it together with item 2's From
    ''' box, and its Y of 48 lines up with row 2 of the layout (24 × 2).
    ''' </summary>
    Public lbl年月 As New Label With {.Text = "年月"}
    ''' <summary>
    ''' The From/To boxes of items 1 to 23; the constructor pairs them by item number in mtxt項目, and
    ''' that table is the only way the rest of this class reaches them.
    ''' </summary>
    Public txt店舗From As New TextBox
    Public txt店舗To As New TextBox
    Public txt年月From As New TextBox
    Public txt年月To As New TextBox
    Public txt日付From As New TextBox
    Public txt日付To As New TextBox
    Public txt大分類From As New TextBox
    Public txt大分類To As New TextBox
    Public txt分類From As New TextBox
    Public txt分類To As New TextBox
    Public txt部門From As New TextBox
    Public txt部門To As New TextBox
    Public txt仕入先From As New TextBox
    Public txt仕入先To As New TextBox
    Public txtメーカーFrom As New TextBox
    Public txtメーカーTo As New TextBox
    Public txt商品From As New TextBox
    Public txt商品To As New TextBox
    Public txt得意先From As New TextBox
    Public txt得意先To As New TextBox
    Public txt担当者From As New TextBox
    Public txt担当者To As New TextBox
    Public txtクラスFrom As New TextBox
    Public txtクラスTo As New TextBox
    Public txt委託From As New TextBox
    Public txt委託To As New TextBox
    Public txtレポートFrom As New TextBox
    Public txtレポートTo As New TextBox
    Public txtレジFrom As New TextBox
    Public txtレジTo As New TextBox
    Public txt品番From As New TextBox
    Public txt品番To As New TextBox
    Public txtカラーFrom As New TextBox
    Public txtカラーTo As New TextBox
    Public txtサイズFrom As New TextBox
    Public txtサイズTo As New TextBox
    Public txt季節From As New TextBox
    Public txt季節To As New TextBox
    Public txt年月日From As New TextBox
    Public txt年月日To As New TextBox
    Public txt年月日２From As New TextBox
    Public txt年月日２To As New TextBox
    Public txt年月日３From As New TextBox
    Public txt年月日３To As New TextBox
    Public txt年月日４From As New TextBox
    Public txt年月日４To As New TextBox

    '項目番号（1～23）ごとの From/To 欄
    Private mtxt項目(,) As TextBox

    Public Sub New()
        ' Row 0 is an empty pair so that a row's item number is its index, e.g. NO 2 reaches
        ' {txt年月From, txt年月To}; the array is 24 × 2, with column 0 for From and column 1 for To.
        mtxt項目 = New TextBox(,) {{Nothing, Nothing}, {txt店舗From, txt店舗To}, {txt年月From, txt年月To}, {txt日付From, txt日付To},
            {txt大分類From, txt大分類To}, {txt分類From, txt分類To}, {txt部門From, txt部門To}, {txt仕入先From, txt仕入先To},
            {txtメーカーFrom, txtメーカーTo}, {txt商品From, txt商品To}, {txt得意先From, txt得意先To}, {txt担当者From, txt担当者To},
            {txtクラスFrom, txtクラスTo}, {txt委託From, txt委託To}, {txtレポートFrom, txtレポートTo}, {txtレジFrom, txtレジTo},
            {txt品番From, txt品番To}, {txtカラーFrom, txtカラーTo}, {txtサイズFrom, txtサイズTo}, {txt季節From, txt季節To},
            {txt年月日From, txt年月日To}, {txt年月日２From, txt年月日２To}, {txt年月日３From, txt年月日３To}, {txt年月日４From, txt年月日４To}}
        Me.Text = "MT2414 印刷範囲指定"
        Me.Height = 640
        lbl年月.SetBounds(8, 48, 60, 20)
        Me.Controls.Add(lbl年月)
        ' The loop starts at 1 because row 0 holds Nothing and SetBounds on it would throw. Each
        ' item sits on its own row at Y = 24 × i, e.g. item 23 at 552, inside the form's height of
        ' 640.
        For i = 1 To 23
            mtxt項目(i, 0).SetBounds(80, 24 * i, 100, 20)
            mtxt項目(i, 1).SetBounds(200, 24 * i, 100, 20)
            Me.Controls.Add(mtxt項目(i, 0))
            Me.Controls.Add(mtxt項目(i, 1))
        Next
    End Sub

    ''' <summary>
    ''' Returns the module's own array, not a copy, so a change made through either name is seen
    ''' through both.
    ''' </summary>
    Public ReadOnly Property gudt項目Data() As 項目Data()
        Get
            Return modMT2414.gudt項目Data
        End Get
    End Property

    ''' <summary>
    ''' Puts each item's entered From/To texts in its boxes, with the visibility they had on the
    ''' screen (VISIBLE: the item and its label, TOVISIBLE: its To box).
    ''' </summary>
    Public Sub sub画面設定(ByVal dtb項目 As DataTable)
        ' Each KOMOKU row fills one item. NO must be 1 to 23: 0 reaches the empty row and throws,
        ' and anything larger is out of range. A duplicate NO overwrites the earlier row, and an
        ' item with no row keeps its boxes as they were.
        For Each drow As DataRow In dtb項目.Rows
            Dim i As Integer = CInt(drow("NO"))
            ' CStr throws on DBNull, so FROM and TO must hold values, even for an item whose boxes
            ' are hidden.
            mtxt項目(i, 0).Text = CStr(drow("FROM"))
            mtxt項目(i, 0).Visible = CBool(drow("VISIBLE"))
            mtxt項目(i, 1).Text = CStr(drow("TO"))
            mtxt項目(i, 1).Visible = CBool(drow("TOVISIBLE"))
            If i = 2 Then lbl年月.Visible = CBool(drow("VISIBLE"))
        Next
    End Sub
End Class

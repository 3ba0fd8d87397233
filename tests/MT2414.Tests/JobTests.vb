Imports System.IO
Imports Xunit

''' <summary>One test a job, on the example data through the program's own start.</summary>
Public Class JobTests
    <Fact>
    Public Sub DetailLine()
        ' Each test loads a new temporary copy of the example data, so a print number saved by an
        ' earlier test does not carry over.
        Dim doc = Fnc印刷()
        ' The first detail prints as four lines: product, prices, dates and profit; then
        ' quantities; then cost; then retail amounts.
        Assert.Equal({"1001 シャツ 1,200.00 2,900.00 2026/01/05 2026/11/02 2026/11/28 24,700 57.85%",
                      "10 20 0 -2 18 15 0 13",
                      "12,000 24,000 0 -2,400 21,600 18,000 0 15,600",
                      "29,000 58,000 0 -5,800 52,200 42,700 0 37,700 800"}, Fnc行(Fncセクション(doc, "Detail")(0)))
    End Sub

    <Fact>
    Public Sub CategorySubtotal()
        Dim doc = Fnc印刷()
        ' The first category footer adds up that category's details. In the quantity line, the 10
        ' of the detail above plus 5 from the category's other rows gives 15.
        Assert.Equal({"[分類計] 10 衣料 43,100 58.96%",
                      "15 30 2 -2 30 23 -1 21",
                      "19,500 39,000 3,000 -2,400 39,600 30,000 -1,500 27,600",
                      "48,000 96,000 7,600 -5,800 97,800 73,100 -3,800 68,100 800"}, Fnc行(Fncセクション(doc, "GrpFBUNRI")(0)))
    End Sub

    <Fact>
    Public Sub StoreTotals()
        Dim doc = Fnc印刷()
        Dim footers = Fncセクション(doc, "GrpFTENPO")
        Assert.Equal({"[店舗計] 1 本店 49,100 59.37%",
                      "53 30 2 -7 25 35 -1 42",
                      "30,500 39,000 3,000 -3,900 38,100 33,600 -1,500 33,500",
                      "76,800 96,000 7,600 -9,800 93,800 82,700 -3,800 83,300 800"}, Fnc行(footers(0)))
        ' The third store footer is the one for 店舗合計, whose store code is 99999 in the bookmarks.
        Assert.Equal("[店舗計] 店舗合計 66,100 59.18%", Fnc行(footers(2))(0))
        ' Page 3's heading names 店舗合計 in its third line, as the store of that page.
        Assert.Equal("店舗 店舗合計", Fnc行(doc.Pages(2).Sections(0))(2))
    End Sub

    <Fact>
    Public Sub Heading()
        sub読込()
        gobjCommDB.mdsData.Tables("PRINTSEQ").Rows(0)("SEQ") = 41
        Dim doc = Fncレポート作成()
        Dim lines = Fnc行(doc.Pages(0).Sections(0))
        ' "1 / 3" shows both the page number and the total, which is filled in once the run has
        ' ended.
        Assert.Equal("在庫受払表（月次） 1 / 3 頁", lines(0))
        Assert.StartsWith("PGM-ID MT2414 VER " & gstrVER & " SEQ 42 印字日時 : " & Format(Now, "yyyy年MM月dd日"), lines(1))
        Assert.Equal("店舗 1 本店", lines(2))
        Assert.Equal("商品 商品名 委託 品種 単価 売価 初回仕入日 最終仕入日 最終売上日 利益額 利益率", lines(8))
        Assert.Equal("数量/原価/売価 前在庫 仕入 移動入 移動出 入庫計 売上 在庫修正 帳簿在庫 値引 (円)", lines(9))
        Assert.Equal("在庫受払表（月次） 2 / 3 頁", Fnc行(doc.Pages(1).Sections(0))(0))
    End Sub

    <Fact>
    Public Sub SearchConditions()
        Dim doc = Fnc印刷()
        Assert.Equal({"店舗 1 〜 2", "分類 10 〜 20", "部門 自由選択", "年月 2026/11", "並び順  コード順 メーカー/規格  メーカー 委託扱い  含む"},
                     Fnc行(doc.Pages(0).Sections(0)).Skip(3).Take(5))
    End Sub

    <Fact>
    Public Sub Bookmarks()
        Dim doc = Fnc印刷()
        Assert.Equal(10, doc.Bookmarks.Count)
        Assert.Equal("(店舗：1)本店\(分類10)衣料\(商品：1001)シャツ", doc.Bookmarks(0).Label)
        Assert.Equal("(店舗：2)駅前店\(分類20)雑貨\(商品：2001)マグカップ", doc.Bookmarks(5).Label)
        Assert.Equal("(店舗：99999)店舗合計\(分類20)雑貨\(商品：2002)タオル", doc.Bookmarks(9).Label)
        ' One bookmark for each of the 10 products, each with the page its detail printed on.
        Assert.Equal({1, 1, 1, 1, 2, 2, 3, 3, 3, 3}, doc.Bookmarks.Select(Function(b) b.PageNumber))
    End Sub

    <Fact>
    Public Sub Progress()
        Fnc印刷()
        ' After the run both the maximum and the current value are 10, the same count as the
        ' bookmarks.
        Assert.Equal({10, 10}, gcntFP.mcntFPintPbar)
        Assert.Equal(10, gcntFP.pbrFP.Maximum)
        Assert.Equal(10, gcntFP.pbrFP.Value)
    End Sub

    <Fact>
    Public Sub Start_PrintsTheReportToTheOutputFile()
        Dim strOut = Path.GetTempFileName()
        sub読込()
        ' Main gets the data file and an output path, returns 0, and writes the report text to
        ' that file.
        Assert.Equal(0, Main({mstrPath, strOut}))
        Dim strText = File.ReadAllText(strOut)
        Assert.Contains("在庫受払表（月次）", strText)
        Assert.Contains("(商品：2002)タオル", strText)
    End Sub
End Class

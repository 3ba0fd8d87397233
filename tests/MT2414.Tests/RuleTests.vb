Imports System.Drawing
Imports System.IO
Imports Xunit

''' <summary>The rules and branches that the jobs rest on.</summary>
Public Class RuleTests
    <Fact>
    Public Sub ProfitRate_IsBlankWhenCostOrSellingTotalIsBelowOne_OnEveryLevel()
        sub読込()
        ' Zeroing URIALL_DKEI for every store-2 row makes that store's detail lines, the 衣料
        ' subtotal and the store total end at the amount with no percentage, while store-1 lines
        ' keep theirs, such as 62.50%.
        For Each drow As DataRow In gdtbMain.Select("TENPO = 2")
            drow("URIALL_DKEI") = 0
        Next
        Dim doc = Fncレポート作成()
        Assert.Equal("2002 タオル 250.00 600.00 2026/04/01 2026/04/01 0", Fnc行(Fncセクション(doc, "Detail")(3))(0))
        Assert.Equal("1001 シャツ 1,200.00 2,900.00 2026/01/05 2026/11/02 2026/11/27 25,800", Fnc行(Fncセクション(doc, "Detail")(4))(0))
        Assert.Equal("[分類計] 10 衣料 25,800", Fnc行(Fncセクション(doc, "GrpFBUNRI")(2))(0))
        Assert.Equal("[店舗計] 2 駅前店 29,000", Fnc行(Fncセクション(doc, "GrpFTENPO")(1))(0))
    End Sub

    <Fact>
    Public Sub ConsignmentMark_OnlyForITAK1_AndZeroDatesBlank()
        sub読込()
        ' Rows(3) is expected to be the towel line: ITAK 2 prints no 委託 mark, and SSDATE 0 drops
        ' one of its two 2026/04/01 dates instead of printing a zero date.
        gdtbMain.Rows(3)("ITAK") = 2
        gdtbMain.Rows(3)("SSDATE") = 0
        Dim details = Fncセクション(Fncレポート作成(), "Detail")
        Assert.Equal("2001 マグカップ 委託 300.00 800.00 2025/09/01 2026/03/01 2026/11/25 6,000 62.50%", Fnc行(details(2))(0))
        Assert.Equal("2002 タオル 250.00 600.00 2026/04/01 0", Fnc行(details(3))(0))
    End Sub

    <Fact>
    Public Sub ProductKind_PrintsOnlyInSpecialistMode()
        sub読込()
        ' With gintSENMON at 1, the kind トップス appears between the product name and the cost.
        gintSENMON = 1
        Assert.Equal("1001 シャツ トップス 1,200.00 2,900.00 2026/01/05 2026/11/02 2026/11/28 24,700 57.85%", Fnc行(Fncセクション(Fncレポート作成(), "Detail")(0))(0))
    End Sub

    <Theory>
    <InlineData(5, "在庫受払表（年次）")>
    <InlineData(6, "在庫受払表（期間指定）")>
    Public Sub Title_TakesThePeriodSuffix(ByVal intFlag As Integer, ByVal strTitle As String)
        sub読込()
        gintRbnFlag2 = intFlag
        ' The trailing space makes sure the suffix ends the title; the monthly default is
        ' 在庫受払表（月次）.
        Assert.StartsWith(strTitle & " ", Fnc行(Fncレポート作成().Pages(0).Sections(0))(0))
    End Sub

    <Theory>
    <InlineData(2, "[部門計] 1 婦人")>
    <InlineData(3, "[メーカー計] 100 Ａ商事")>
    <InlineData(4, "[クラス計] 5 定番")>
    Public Sub CategorySubtotal_FollowsTheChosenKind(ByVal intFlag As Integer, ByVal strCaption As String)
        sub読込()
        ' gintRbnFlag1 chooses the category kind, which changes both the subtotal caption and the
        ' bookmark label.
        gintRbnFlag1 = intFlag
        Dim doc = Fncレポート作成()
        Assert.StartsWith(strCaption & " ", Fnc行(Fncセクション(doc, "GrpFBUNRI")(0))(0))
        ' For "[部門計] 1 婦人", IndexOf("計") is 3, so Substring(1, 2) gives "部門" and the label must
        ' start with "(店舗：1)本店\(部門".
        Assert.StartsWith("(店舗：1)本店\(" & strCaption.Substring(1, strCaption.IndexOf("計") - 1), doc.Bookmarks(0).Label)
    End Sub

    <Fact>
    Public Sub NewPageAfterEachCategory_OnlyWhenAsked()
        sub読込()
        gintRbnFlag3 = 2
        Dim doc = Fncレポート作成()
        Assert.Equal(9, doc.Pages.Count)
        ' On every page, nothing after a GrpFBUNRI footer may be a Detail section, so each
        ' category footer ends its page.
        Assert.All(doc.Pages, Sub(p) Assert.DoesNotContain("Detail", p.Sections.SkipWhile(Function(s) s.Name <> "GrpFBUNRI").Select(Function(s) s.Name)))
        Assert.Equal("GrpHead", doc.Pages(1).Sections(0).Name)
    End Sub

    <Fact>
    Public Sub PageNumber_WithoutTotalWhenTheSettingIsOne()
        sub読込()
        gintIniTotalPage = 1
        Dim doc = Fncレポート作成()
        ' Page 2 prints as "2 頁" with no total page count.
        Assert.Equal("在庫受払表（月次） 2 頁", Fnc行(doc.Pages(1).Sections(0))(0))
    End Sub

    <Theory>
    <InlineData(False, "日付 2026/11/01")>
    <InlineData(True, "日付 2026/11/01 〜 2026/11/30")>
    Public Sub ConditionTo_OnlyWithToFlag_AndTheDateToOnlyWhenItsBoxIsVisible(ByVal blnVisible As Boolean, ByVal strDate As String)
        sub読込()
        gudt項目Data(3).mintFlag = 1
        gudt項目Data(3).mintPosY = 200
        gFrmプリント範囲.txt日付From.Text = "2026/11/01"
        gFrmプリント範囲.txt日付To.Text = "2026/11/30"
        gFrmプリント範囲.txt日付To.Visible = blnVisible
        gFrmプリント範囲.txt年月To.Text = "2026/12"
        Dim lines = Fnc行(Fncレポート作成().Pages(0).Sections(0))
        Assert.Equal({"年月 2026/11", strDate}, lines.Skip(6).Take(2))
    End Sub

    <Fact>
    Public Sub FreeChoice_IsPrintedForStoreFlag11()
        sub読込()
        gudt項目Data(1).mintFlag = 11
        ' Flag 11 prints 自由選択 in place of a store range, and the category line after it stays "10
        ' 〜 20".
        Assert.Equal({"店舗 自由選択", "分類 10 〜 20"}, Fnc行(Fncレポート作成().Pages(0).Sections(0)).Skip(3).Take(2))
    End Sub

    <Fact>
    Public Sub RowShading_AlternatesAndRestartsAfterEachFooter()
        Dim colors = Fncセクション(Fnc印刷(), "Detail").Select(Function(s) s.BackColor)
        ' Each group's first row is White, so a footer after an odd row count gives two White rows
        ' in a row.
        Assert.Equal({Color.White, Color.WhiteSmoke, Color.White, Color.WhiteSmoke, Color.White, Color.White,
                      Color.White, Color.WhiteSmoke, Color.White, Color.WhiteSmoke}, colors)
    End Sub

    <Fact>
    Public Sub PrintCounter_WrapsAfter999_AndIsKeptInTheData()
        sub読込()
        ' A stored SEQ of 999 makes the next print number wrap to 1.
        gobjCommDB.mdsData.Tables("PRINTSEQ").Rows(0)("SEQ") = 999
        Assert.StartsWith("PGM-ID MT2414 VER " & gstrVER & " SEQ 1 ", Fnc行(Fncレポート作成().Pages(0).Sections(0))(1))
        ' A fresh CommDB reads the file again, proving the wrapped value was saved.
        Assert.Equal(1, CInt(New CommDB(mstrPath).mdsData.Tables("PRINTSEQ").Rows(0)("SEQ")))
    End Sub

    <Fact>
    Public Sub Start_MissingDataFile_GivesAMessageAndExitCode1()
        Dim err As New StringWriter
        Dim old = Console.Error
        ' Standard error is captured and always restored in Finally, so later tests write to the
        ' real stream.
        Console.SetError(err)
        Try
            Assert.Equal(1, Main({"/nonexistent/MT2414.xml"}))
        Finally
            Console.SetError(old)
        End Try
        Assert.Contains("/nonexistent/MT2414.xml", err.ToString())
    End Sub
End Class

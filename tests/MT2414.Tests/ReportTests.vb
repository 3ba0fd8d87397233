Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class ReportTests
    <Fact>
    Public Sub Smoke()
        Dim path = IO.Path.GetTempFileName()
        IO.File.Copy("MT2414.xml", path, True)
        sub初期設定(path)
        Assert.Equal(99999, gintIni処理店舗)
        Dim doc = Fncレポート作成()
        Assert.Equal(3, doc.Pages.Count)
    End Sub
End Class

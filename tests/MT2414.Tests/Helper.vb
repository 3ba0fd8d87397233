Imports System.IO
Imports DataDynamics.ActiveReports.Document
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Loads a fresh copy of the example data as the start does, so that a test can change the
''' globals, the screen or the rows before it prints the report.
''' </summary>
Friend Module Helper
    Friend mstrPath As String

    Friend Sub sub読込()
        mstrPath = Path.GetTempFileName()
        File.Copy(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "MT2414.xml"), mstrPath, True)
        sub初期設定(mstrPath)
    End Sub

    Friend Function Fnc印刷() As Document
        sub読込()
        Return Fncレポート作成()
    End Function

    ''' <summary>The sections of that name, in print order across the pages.</summary>
    Friend Function Fncセクション(ByVal doc As Document, ByVal strName As String) As List(Of PageSection)
        Return doc.Pages.SelectMany(Function(p) p.Sections).Where(Function(s) s.Name = strName).ToList()
    End Function

    ''' <summary>The section's lines: its texts by Top, each line's texts by Left, joined by a space.</summary>
    Friend Function Fnc行(ByVal section As PageSection) As String()
        Return section.Items.Where(Function(i) i.Text <> "").GroupBy(Function(i) i.Top).OrderBy(Function(g) g.Key).
            Select(Function(g) String.Join(" ", g.OrderBy(Function(i) i.Left).Select(Function(i) i.Text))).ToArray()
    End Function
End Module

Imports System.Drawing
Imports System.IO

' Stand-in for the reporting library DataDynamics ActiveReports, which can't be had here:
' the printed document, kept as text. It draws nothing; Save writes the pages and the bookmarks
' out as plain text, which is where a user reads the report.

Namespace Document

    Public Class Document
        Public ReadOnly Property Pages As New List(Of Page)
        Public ReadOnly Property Bookmarks As New List(Of Bookmark)

        ''' <summary>
        ''' Writes each page, a line per Top of each section, its texts placed by their Left and
        ''' the section's BackColor in front; then the bookmarks as a tree with their pages.
        ''' </summary>
        Public Sub Save(ByVal writer As TextWriter)
            For n = 0 To Pages.Count - 1
                writer.WriteLine("=== " & (n + 1) & " ===")
                For Each section In Pages(n).Sections
                    For Each line In section.Items.Where(Function(i) i.Text <> "").GroupBy(Function(i) i.Top).OrderBy(Function(g) g.Key)
                        Dim text = If(section.BackColor.IsEmpty, "", "[" & section.BackColor.Name & "]").PadRight(12)
                        For Each item In line.OrderBy(Function(i) i.Left)
                            text = (text & " ").PadRight(13 + CInt(item.Left * 8)) & item.Text
                        Next
                        writer.WriteLine(text.TrimEnd())
                    Next
                Next
            Next
            writer.WriteLine("=== Bookmarks ===")
            Dim last As String() = {}
            For Each mark In Bookmarks
                Dim levels = mark.Label.Split("\"c)
                Dim same = 0
                While same < Math.Min(levels.Length, last.Length) AndAlso levels(same) = last(same)
                    same += 1
                End While
                For k = same To levels.Length - 1
                    writer.WriteLine(Space(2 * k) & levels(k) & "  p." & mark.PageNumber)
                Next
                last = levels
            Next
        End Sub
    End Class

    Public Class Page
        Public ReadOnly Property Sections As New List(Of PageSection)
    End Class

    ''' <summary>A section as it was printed on a page.</summary>
    Public Class PageSection
        Public Property Name As String
        Public Property BackColor As Color
        Public ReadOnly Property Items As New List(Of PageItem)
    End Class

    Public Class PageItem
        Public Property Left As Single
        Public Property Top As Single
        Public Property Text As String
    End Class

    Public Class Bookmark
        Public Property Label As String
        Public Property PageNumber As Integer
    End Class
End Namespace

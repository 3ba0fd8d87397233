Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.Xml
Imports DataDynamics.ActiveReports.Document

' Stand-in for the reporting library DataDynamics ActiveReports, which can't be had here:
' the report itself, with only the members that MT2414 calls. It runs the report on the real
' data and keeps the pages as text; it makes no paper layout and draws nothing.

''' <summary>
''' A report: LoadLayout reads its sections and controls, Run raises DataInitialize once and
''' FetchData until EOF, prints the sections group by group and keeps them on pages in Document.
''' </summary>
Public Class ActiveReport
    Public Event DataInitialize As EventHandler
    Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)

    Public ReadOnly Property Sections As New SectionCollection
    Public ReadOnly Property Fields As New FieldCollection
    Public ReadOnly Property Document As New Global.DataDynamics.ActiveReports.Document.Document

    Private mblnNewPage As Boolean
    Private mblnBody As Boolean
    Private ReadOnly mlstOpen As New List(Of GroupHeader)
    Private ReadOnly mlstTotalPage As New List(Of PageItem)

    Public Class FetchEventArgs
        Inherits EventArgs
        Public Property EOF As Boolean
    End Class

    ''' <summary>
    ''' Reads the layout embedded under resourceName in reportType's assembly: its sections in
    ''' order, each with its controls in order, and the properties that the layout sets.
    ''' </summary>
    Public Sub LoadLayout(ByVal reportType As Type, ByVal resourceName As String)
        Dim xml As New XmlDocument
        Using stream = reportType.Assembly.GetManifestResourceStream(resourceName)
            xml.Load(stream)
        End Using
        For Each xSection As XmlElement In xml.DocumentElement.SelectNodes("Section")
            Dim section = CType(FncCreate(xSection), Section)
            Sections.Add(section)
            For Each xControl As XmlElement In xSection.SelectNodes("Control")
                section.Controls.Add(CType(FncCreate(xControl), ARControl))
            Next
        Next
    End Sub

    Private Shared Function FncCreate(ByVal element As XmlElement) As Object
        Dim obj = Activator.CreateInstance(GetType(ActiveReport).Assembly.GetType("DataDynamics.ActiveReports." & element.GetAttribute("Type")))
        For Each attr As XmlAttribute In element.Attributes
            If attr.Name = "Type" Then Continue For
            Dim prop = obj.GetType().GetProperty(attr.Name)
            prop.SetValue(obj, If(prop.PropertyType.IsEnum, [Enum].Parse(prop.PropertyType, attr.Value), Convert.ChangeType(attr.Value, prop.PropertyType, CultureInfo.InvariantCulture)))
        Next
        Return obj
    End Function

    ''' <summary>
    ''' Runs the report. When a group header's field changes, the footers of the closed groups
    ''' print first, innermost first, with the previous record's values; then the new headers and
    ''' the detail. At EOF every footer prints, then the report footer.
    ''' </summary>
    Public Sub Run()
        RaiseEvent DataInitialize(Me, EventArgs.Empty)
        Dim headers = Sections.OfType(Of GroupHeader)().ToList()
        Dim footers = Sections.OfType(Of GroupFooter)().Reverse().ToList()
        Dim detail = Sections.OfType(Of Detail)().First()
        Dim boxes = Sections.SelectMany(Function(s) s.Controls).OfType(Of TextBox)().Where(Function(b) b.IsSum).ToList()
        Dim prev As Dictionary(Of String, Object) = Nothing
        subPrint(Sections.OfType(Of ReportHeader)().First(), Nothing)
        Do
            Dim eArgs As New FetchEventArgs
            RaiseEvent FetchData(Me, eArgs)
            If eArgs.EOF Then Exit Do
            Dim cur = Fields.ToDictionary(Function(f) f.Name, Function(f) f.Value)
            Dim level = If(prev Is Nothing, 0, headers.FindIndex(Function(h) h.DataField <> "" AndAlso Not Equals(prev(h.DataField), cur(h.DataField))))
            If level >= 0 Then
                If prev IsNot Nothing Then subPrintFooters(headers, footers, level, prev)
                For Each header In headers.Skip(level)
                    For Each box In boxes.Where(Function(b) b.SummaryType = SummaryType.SubTotal AndAlso b.SummaryGroup = header.Name)
                        box.Sum = 0
                    Next
                    mlstOpen.Add(header)
                    subPrint(header, cur)
                Next
            End If
            For Each box In boxes
                Dim value As Object = Nothing
                Dim dec As Decimal
                If cur.TryGetValue(box.DataField, value) AndAlso Decimal.TryParse(Convert.ToString(value), NumberStyles.Any, CultureInfo.CurrentCulture, dec) Then box.Sum += dec
            Next
            subPrint(detail, cur)
            prev = cur
        Loop
        If prev IsNot Nothing Then subPrintFooters(headers, footers, 0, prev)
        subPrint(Sections.OfType(Of ReportFooter)().First(), prev)
        For Each item In mlstTotalPage
            item.Text = CStr(Document.Pages.Count)
        Next
    End Sub

    Private Sub subPrintFooters(ByVal headers As List(Of GroupHeader), ByVal footers As List(Of GroupFooter), ByVal level As Integer, ByVal values As Dictionary(Of String, Object))
        For k = headers.Count - 1 To level Step -1
            If k < footers.Count Then subPrint(footers(k), values)
            mlstOpen.Remove(headers(k))
        Next
    End Sub

    ''' <summary>
    ''' Fills the section's controls and raises its Format, then keeps it on the page if it is
    ''' visible and shows anything. A page that NewPage asked for starts when the next section
    ''' that shows anything comes, with the open RepeatStyle OnPage headers on top.
    ''' </summary>
    Private Sub subPrint(ByVal section As Section, ByVal values As Dictionary(Of String, Object))
        If FncShows(section) Then subPageFor(section, values)
        subBind(section, values)
        If Not section.Visible Then
            section.Bookmarks.Clear()
            Return
        End If
        If (section.NewPage = NewPage.Before OrElse section.NewPage = NewPage.BeforeAfter) AndAlso mblnBody Then mblnNewPage = True
        If FncShows(section) Then
            subPageFor(section, values)
            subKeep(section)
            mblnBody = True
        End If
        If section.NewPage = NewPage.After OrElse section.NewPage = NewPage.BeforeAfter Then mblnNewPage = True
    End Sub

    Private Shared Function FncShows(ByVal section As Section) As Boolean
        Return section.Visible AndAlso section.Controls.Any(Function(c) c.Visible AndAlso Not TypeOf c Is Line)
    End Function

    Private Sub subPageFor(ByVal section As Section, ByVal values As Dictionary(Of String, Object))
        If Not mblnNewPage AndAlso Document.Pages.Count > 0 Then Return
        Document.Pages.Add(New Page)
        mblnNewPage = False
        mblnBody = False
        For Each header In mlstOpen.Where(Function(h) h.RepeatStyle = RepeatStyle.OnPage AndAlso h IsNot section)
            subBind(header, values)
            If header.Visible Then subKeep(header)
        Next
    End Sub

    Private Sub subBind(ByVal section As Section, ByVal values As Dictionary(Of String, Object))
        For Each control In section.Controls
            Dim box = TryCast(control, TextBox)
            Dim value As Object = Nothing
            If box IsNot Nothing AndAlso box.IsSum Then
                box.Text = Format(box.Sum, box.OutputFormat)
            ElseIf values IsNot Nothing AndAlso values.TryGetValue(control.DataField, value) Then
                control.Text = If(box IsNot Nothing AndAlso box.OutputFormat <> "", Format(value, box.OutputFormat), Convert.ToString(value))
            End If
        Next
        section.OnFormat()
    End Sub

    Private Sub subKeep(ByVal section As Section)
        Dim kept As New PageSection With {.Name = section.Name, .BackColor = section.BackColor}
        For Each control In section.Controls.Where(Function(c) c.Visible)
            Dim item As New PageItem With {.Left = control.Left, .Top = control.Top, .Text = control.Text}
            Dim box = TryCast(control, TextBox)
            If box IsNot Nothing AndAlso box.SummaryType = SummaryType.PageCount Then
                If box.SummaryRunning = SummaryRunning.None Then mlstTotalPage.Add(item) Else item.Text = CStr(Document.Pages.Count)
            End If
            kept.Items.Add(item)
        Next
        Document.Pages(Document.Pages.Count - 1).Sections.Add(kept)
        For Each label In section.Bookmarks
            Document.Bookmarks.Add(New Bookmark With {.Label = label, .PageNumber = Document.Pages.Count})
        Next
        section.Bookmarks.Clear()
    End Sub
End Class

Public Class SectionCollection
    Inherits KeyedCollection(Of String, Section)

    Protected Overrides Function GetKeyForItem(ByVal item As Section) As String
        Return item.Name
    End Function
End Class

''' <summary>An unbound field: the report's code sets its Value in FetchData.</summary>
Public Class Field
    Public Property Name As String
    Public Property Value As Object
End Class

Public Class FieldCollection
    Inherits KeyedCollection(Of String, Field)

    Public Overloads Sub Add(ByVal name As String)
        Add(New Field With {.Name = name})
    End Sub

    Protected Overrides Function GetKeyForItem(ByVal item As Field) As String
        Return item.Name
    End Function
End Class

Imports System.Drawing

' Stand-in for the reporting library DataDynamics ActiveReports, which can't be had here:
' the sections of a report, with only the members that MT2414 calls or its layout sets.

''' <summary>
''' A band of the report. Format is raised each time it prints, before it reaches the page.
''' </summary>
Public MustInherit Class Section
    Public Property Name As String = ""
    Public Property Visible As Boolean = True
    Public Property BackColor As Color
    Public Property NewPage As NewPage
    Public ReadOnly Property Controls As New List(Of ARControl)
    Public Event Format As EventHandler
    Friend ReadOnly Property Bookmarks As New List(Of String)

    ''' <summary>Marks the place where this section prints; "\" splits the levels.</summary>
    Public Sub AddBookmark(ByVal label As String)
        Bookmarks.Add(label)
    End Sub

    Friend Sub OnFormat()
        RaiseEvent Format(Me, EventArgs.Empty)
    End Sub
End Class

Public Class ReportHeader
    Inherits Section
End Class

Public Class PageHeader
    Inherits Section
End Class

''' <summary>Starts a new group whenever the value of its DataField changes.</summary>
Public Class GroupHeader
    Inherits Section
    Public Property DataField As String = ""
    Public Property RepeatStyle As RepeatStyle
End Class

Public Class Detail
    Inherits Section
End Class

Public Class GroupFooter
    Inherits Section
End Class

Public Class PageFooter
    Inherits Section
End Class

Public Class ReportFooter
    Inherits Section
End Class

Public Enum NewPage
    None
    Before
    After
    BeforeAfter
End Enum

Public Enum RepeatStyle
    None
    OnPage
End Enum

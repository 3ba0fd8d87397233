' Stand-in for the reporting library DataDynamics ActiveReports, which can't be had here:
' the controls of a section, with only the members that MT2414 calls or its layout sets.

''' <summary>
''' A control of a section. A control with a DataField takes that field's value when its section
''' prints; only visible controls reach the page.
''' </summary>
Public MustInherit Class ARControl
    Public Property Name As String = ""
    Public Property Left As Single
    Public Property Top As Single
    Public Property Visible As Boolean = True
    Public Property DataField As String = ""
    Public Property Text As String = ""
End Class

Public Class Label
    Inherits ARControl
End Class

Public Class Line
    Inherits ARControl
End Class

''' <summary>
''' A text box. With a SummaryType of SubTotal or GrandTotal it shows the sum of its field over its
''' SummaryGroup's group or the whole report; with PageCount it shows the page number
''' (SummaryRunning All) or the total pages (None).
''' </summary>
Public Class TextBox
    Inherits ARControl
    Public Property OutputFormat As String = ""
    Public Property SummaryType As SummaryType
    Public Property SummaryGroup As String = ""
    Public Property SummaryRunning As SummaryRunning
    Friend Property Sum As Decimal

    Friend ReadOnly Property IsSum As Boolean
        Get
            Return SummaryType = SummaryType.SubTotal OrElse SummaryType = SummaryType.GrandTotal
        End Get
    End Property
End Class

Public Enum SummaryType
    None
    SubTotal
    GrandTotal
    PageCount
End Enum

Public Enum SummaryRunning
    None
    Group
    All
End Enum

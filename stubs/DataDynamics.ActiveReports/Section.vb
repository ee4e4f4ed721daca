' Stand-in for the ActiveReports sections, written from the report's calls.
Public MustInherit Class Section
    Friend Report As ActiveReport
    Public Property Name As String
    Public Property DataField As String
    Public Property BackColor As Drawing.Color
    Public ReadOnly Property Controls As New List(Of ARControl)
    Public Event Format As EventHandler

    Friend Sub OnFormat()
        RaiseEvent Format(Me, EventArgs.Empty)
    End Sub

    Public Sub AddBookmark(text As String)
        Report.Document.Bookmarks.Add(text)
    End Sub
End Class

Public Class ReportHeader : Inherits Section : End Class
Public Class PageHeader : Inherits Section : End Class
Public Class GroupHeader : Inherits Section : End Class
Public Class Detail : Inherits Section : End Class
Public Class GroupFooter : Inherits Section : End Class
Public Class PageFooter : Inherits Section : End Class
Public Class ReportFooter : Inherits Section : End Class

Public Enum SummaryRunning
    None
    Group
    All
End Enum

Public MustInherit Class ARControl
    Public Property Name As String
    Public Property Text As String
    Public Property DataField As String
    Public Property Left As Single
    Public Property Visible As Boolean = True
End Class

Public Class Label : Inherits ARControl : End Class
Public Class Line : Inherits ARControl : End Class
Public Class TextBox
    Inherits ARControl
    ''' <summary>
    ''' Setting this changes nothing in this stub; in ActiveReports it controls whether a summary
    ''' text box keeps accumulating across groups or the whole report instead of resetting.
    ''' </summary>
    Public Property SummaryRunning As SummaryRunning
End Class

Namespace Document
    ''' <summary>What a run printed: one line a section printed, and the bookmarks added.</summary>
    Public Class Document
        Public ReadOnly Property Lines As New List(Of String)
        Public ReadOnly Property Bookmarks As New List(Of String)
    End Class
End Namespace

' Stand-in for the ActiveReports engine, written from the report's calls: it loads the layout, raises the
' report's events and prints each section as one line of its controls' text. It does not paginate, compute
' summaries (page numbers, totals) or draw.
Public Class ActiveReport
    Public Class FetchEventArgs
        Inherits EventArgs
        Public EOF As Boolean
    End Class
    Public Delegate Sub FetchEventHandler(sender As Object, eArgs As FetchEventArgs)

    Public Event DataInitialize As EventHandler
    Public Event FetchData As FetchEventHandler

    Public ReadOnly Property Sections As New Dictionary(Of String, Section)
    Public ReadOnly Property Fields As New FieldCollection
    Public ReadOnly Property Document As New Global.DataDynamics.ActiveReports.Document.Document

    ''' <summary>Creates the sections and their controls of a layout resource of the type's assembly, in file order.</summary>
    Public Sub LoadLayout(type As Type, resourceName As String)
        Using stm = type.Assembly.GetManifestResourceStream(resourceName)
            For Each xSec In XDocument.Load(stm).<ActiveReportsLayout>.<Sections>.<Section>
                Dim sec = CType(Activator.CreateInstance(GetType(Section).Assembly.GetType("DataDynamics.ActiveReports." & xSec.@Type)), Section)
                sec.Report = Me
                sec.Name = xSec.@Name
                sec.DataField = xSec.@DataField
                For Each xCtl In xSec.<Control>
                    Dim ctl As ARControl
                    Select Case xCtl.@Type
                        Case "AR.Field" : ctl = New TextBox
                        Case "AR.Line" : ctl = New Line
                        Case Else : ctl = New Label
                    End Select
                    ctl.Name = xCtl.@Name
                    ctl.Text = xCtl.@Text
                    ctl.DataField = xCtl.@DataField
                    If xCtl.@Left IsNot Nothing Then ctl.Left = Single.Parse(xCtl.@Left, Globalization.CultureInfo.InvariantCulture)
                    sec.Controls.Add(ctl)
                Next
                Sections.Add(sec.Name, sec)
            Next
        End Using
    End Sub

    Public Sub Run()
        RaiseEvent DataInitialize(Me, EventArgs.Empty)
        Print(Of ReportHeader)()
        Print(Of PageHeader)()
        Dim grp = Sections.Values.OfType(Of GroupHeader).First()
        Dim blnAny = False, objLast As Object = Nothing
        Do
            Dim e As New FetchEventArgs
            RaiseEvent FetchData(Me, e)
            If e.EOF Then Exit Do
            Dim objValue = Fields(grp.DataField).Value
            If Not blnAny OrElse Not Equals(objValue, objLast) Then
                If blnAny Then Print(Of GroupFooter)()
                Print(Of GroupHeader)()
            End If
            blnAny = True
            objLast = objValue
            Print(Of Detail)()
        Loop
        If blnAny Then Print(Of GroupFooter)()
        Print(Of PageFooter)()
        Print(Of ReportFooter)()
    End Sub

    ' Binds the section's controls to their fields, raises Format and adds the line of its visible text.
    Private Sub Print(Of T As Section)()
        Dim sec = Sections.Values.OfType(Of T).First()
        For Each ctl In sec.Controls.Where(Function(c) c.DataField IsNot Nothing)
            ctl.Text = Convert.ToString(Fields(ctl.DataField).Value)
        Next
        sec.OnFormat()
        Document.Lines.Add(String.Join(" ", From c In sec.Controls Where c.Visible AndAlso c.Text IsNot Nothing Select c.Text))
    End Sub
End Class

Public Class Field
    Public Property Value As Object
End Class

Public Class FieldCollection
    Inherits Dictionary(Of String, Field)
    Public Overloads Sub Add(name As String)
        Add(name, New Field)
    End Sub
End Class

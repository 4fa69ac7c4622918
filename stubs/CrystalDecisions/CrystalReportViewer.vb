' Stand-in for the report viewer control (a renderer, not rebuilt here): it draws nothing and
' keeps the page state, the zoom and the print/export requests it is given, in the control
' tree that frmReport walks (viewer > page view > tab control > document page).
Namespace CrystalDecisions.Windows.Forms

    Public Class NavigateEventArgs
        Inherits EventArgs
        Public NewPageNumber As Integer
        Public CurrentPageNumber As Integer
    End Class

    Public Delegate Sub NavigateEventHandler(ByVal source As Object, ByVal e As NavigateEventArgs)

    Public Class ReportDocument
        Public PageCount As Integer
        Public CurrentPageNumber As Integer = 1
    End Class

    Public Class DocumentControl
        Inherits TabPage
        Public Document As New ReportDocument
    End Class

    Public Class ReportTabs
        Inherits TabControl
        Public ReadOnly Property Document() As ReportDocument
            Get
                Return CType(TabPages(0), DocumentControl).Document
            End Get
        End Property
    End Class

    Public Class CrystalReportViewer
        Inherits UserControl

        Public Event Navigate As NavigateEventHandler

        Public ActiveViewIndex As Integer
        Public DisplayBackgroundEdge As Boolean = True
        Public DisplayStatusBar As Boolean = True
        Public DisplayToolbar As Boolean = True
        Public SelectionFormula As String = ""
        Public ViewTimeSelectionFormula As String = ""
        Public ZoomLevel As Integer = 100
        Public PrintCount As Integer
        Public ExportCount As Integer

        Private Tabs As New ReportTabs

        Public Sub New()
            Dim PageView As New Panel
            PageView.Dock = DockStyle.Fill
            Tabs.Dock = DockStyle.Fill
            Tabs.TabPages.Add(New DocumentControl)
            PageView.Controls.Add(Tabs)
            Controls.Add(PageView)
        End Sub

        Public ReadOnly Property Document() As ReportDocument
            Get
                Return Tabs.Document
            End Get
        End Property

        ''' <summary>
        ''' Only counts the call in this stub; the real viewer's PrintReport opens a print dialog
        ''' and prints the report.
        ''' </summary>
        Public Sub PrintReport()
            PrintCount += 1
        End Sub

        ''' <summary>
        ''' Only counts the call here, whereas the real viewer's ExportReport opens an export dialog
        ''' and writes the report out.
        ''' </summary>
        Public Sub ExportReport()
            ExportCount += 1
        End Sub

        Public Sub Zoom(ByVal Factor As Integer)
            ZoomLevel = Factor
        End Sub

        Public Sub ShowFirstPage()
            ShowPage(1)
        End Sub

        Public Sub ShowPreviousPage()
            ShowPage(Document.CurrentPageNumber - 1)
        End Sub

        Public Sub ShowNextPage()
            ShowPage(Document.CurrentPageNumber + 1)
        End Sub

        Public Sub ShowLastPage()
            ShowPage(Document.PageCount)
        End Sub

        Private Sub ShowPage(ByVal Page As Integer)
            Dim e As New NavigateEventArgs
            e.CurrentPageNumber = Document.CurrentPageNumber
            e.NewPageNumber = Page
            Document.CurrentPageNumber = Math.Max(1, Math.Min(Page, Document.PageCount))
            RaiseEvent Navigate(Me, e)
        End Sub
    End Class

End Namespace

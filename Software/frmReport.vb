''' <summary>
''' Hosts a report viewer control inside a form and drives it from the form's own toolbar instead of
''' the viewer's built-in toolbar and status bar. Load hides the viewer's chrome, moves and relabels
''' its inner tab control, shows a wait cursor and disables every print, export, navigation and zoom
''' button. The caller must then call Initialize once the form is loaded. Initialize pumps messages
''' until the report has pages, enables the buttons and restores the default cursor. Navigate events
''' keep a "page n of m" label current, and each button handler passes exceptions to CatchException,
''' which shows a message box captioned with DialogsText.
''' </summary>
Public Class frmReport

#Region "Public declarations"
    ''' <summary>
    ''' Used as the form caption during Load and as the message box title, so a caller must set it
    ''' before the form loads for the caption to change.
    ''' </summary>
    Public DialogsText As String = "frmReport"
    ''' <summary>
    ''' PageText and OfText frame the page label: with "Page" and "of", page 2 of 5 reads "Page 2 of
    ''' 5".
    ''' </summary>
    Public PageText As String = "PageText"
    Public OfText As String = "OfText"
    ''' <summary>
    ''' Replaces the title of the viewer's first tab page during Load.
    ''' </summary>
    Public TabPageText As String = "TabPageText"

    ''' <summary>
    ''' Reaches the viewer's document control three child levels down. It then spins on DoEvents so
    ''' the viewer can keep processing on the UI thread until the report has at least one page. The
    ''' IsDisposed test also ends the wait if the form is closed in the meantime.
    ''' </summary>
    Public Sub Initialize()

        ' The following code only works if the form has been loaded, but it can cause an infinite loop
        ' if this method is called against an unloaded form.

        Dim mobjDocument As CrystalDecisions.Windows.Forms.DocumentControl = crvReport.Controls(0).Controls(0).Controls(0)

        ' Wait for the report to be available.
        Do : Application.DoEvents()
        Loop Until mobjDocument.Document.PageCount > 0 Or Me.IsDisposed

        ' After the wait, a closed form must not be touched, so all updates are skipped.
        If Not Me.IsDisposed Then
            Me.tslCurrentPage.Text = Me.PageText & " " & mobjDocument.Document.CurrentPageNumber.ToString() & " " & Me.OfText & " " & mobjDocument.Document.PageCount.ToString()
            Me.tsbPrint.Enabled = True
            Me.tsbExport.Enabled = True
            ' Page navigation is enabled only for more than one page; a single-page report shows
            ' "1 of 1" with these four buttons off while print, export and zoom are on.
            Me.tsbFirstPage.Enabled = (mobjDocument.Document.PageCount > 1)
            Me.tsbPreviousPage.Enabled = (mobjDocument.Document.PageCount > 1)
            Me.tsbNextPage.Enabled = (mobjDocument.Document.PageCount > 1)
            Me.tsbLastPage.Enabled = (mobjDocument.Document.PageCount > 1)
            Me.tssbZoom.Enabled = True

            ' Besides the pointer, this re-enables the form that Load disabled with the wait
            ' cursor, provided the form is visible.
            Me.SetCursor(Cursors.Default)
        End If

    End Sub

#End Region

#Region "Private Routines"

    ''' <summary>
    ''' A default cursor enables the form and a wait cursor disables it, but only while visible. Any
    ''' other cursor just changes the pointer. When the form sits inside a parent control, the
    ''' parent gets the cursor instead of the form.
    ''' </summary>
    Protected Sub SetCursor(ByVal Cursor As System.Windows.Forms.Cursor)

        If Cursor Is Cursors.Default And Me.Visible Then Me.Enabled = True
        If Cursor Is Cursors.WaitCursor And Me.Visible Then Me.Enabled = False

        If Not Me.Parent Is Nothing Then
            Me.Parent.Cursor = Cursor
        Else
            Me.Cursor = Cursor
        End If

    End Sub

    ''' <summary>
    ''' Puts the caller's context text first and the exception message on the next line. Failures of
    ''' the message box itself are swallowed, so an event handler's catch block never throws again.
    ''' </summary>
    Protected Sub CatchException(ByVal ex As Exception, ByVal Message As String)

        Try
            MsgBox(Message & ControlChars.NewLine & ex.Message, MsgBoxStyle.Critical, Me.DialogsText)

        Catch

            '----------------------------------------------------------
            'Errors silently caught to avoid screen freeze or hangs
            '----------------------------------------------------------

        End Try
    End Sub

    ''' <summary>
    ''' Restores the default cursor like SetCursor, but ignores any error so it can run in cleanup
    ''' code.
    ''' </summary>
    Protected Sub FinallySetCursor()

        Try
            SetCursor(Cursors.Default)

        Catch

            '----------------------------------------------------------
            'Errors silently caught to avoid screen freeze or hangs
            '----------------------------------------------------------

        End Try

    End Sub

#End Region

#Region "Private Form events"

    Private Sub frmReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try

            ' Set first so the form stays disabled, if visible, until Initialize restores the
            ' default cursor.
            Me.SetCursor(Cursors.WaitCursor)
            Me.Text = Me.DialogsText

            Me.crvReport.BorderStyle = BorderStyle.None
            Me.crvReport.DisplayBackgroundEdge = False
            Me.crvReport.DisplayStatusBar = False
            Me.crvReport.DisplayToolbar = False

            ' Remove component selection
            Dim tab As TabControl = Me.crvReport.Controls(0).Controls(0)
            ' The tab control is the first child of the viewer's first child; it is undocked and
            ' pinned to the top-left at a fixed 587 by 415 size.
            tab.Appearance = TabAppearance.Normal
            tab.Dock = DockStyle.None
            tab.Location = New Point(0, 0)
            tab.Size = New Size(587, 415)
            tab.TabPages(0).Text = Me.TabPageText

            ' Disable toolbar buttons until the report is available

            Me.tsbPrint.Enabled = False
            ' These stay off until Initialize runs, the only shown code that turns them back on.
            Me.tsbExport.Enabled = False
            Me.tsbFirstPage.Enabled = False
            Me.tsbPreviousPage.Enabled = False

            Me.tsbNextPage.Enabled = False
            Me.tsbLastPage.Enabled = False
            Me.tssbZoom.Enabled = False

        Catch ex As Exception

            ' The message names the class and method so the dialog shows where the failure
            ' happened.
            Me.CatchException(ex, "Class frmReport: Sub frmReport_Load")

        Finally

            Try

                ' An embedded form is moved to its container's top-left corner; errors here are
                ' ignored.
                If Not Me.Parent Is Nothing Then Me.SetDesktopLocation(0, 0)

            Catch

            End Try

        End Try

    End Sub

    ''' <summary>
    ''' Clamps the requested page into 1..PageCount before showing it. With 5 pages, a request for 7
    ''' shows "5 of 5" and a request for 0 shows "1 of 5". Any failure shows "0 of 0" instead.
    ''' </summary>
    Private Sub crvReport_Navigate(ByVal source As Object, ByVal e As CrystalDecisions.Windows.Forms.NavigateEventArgs) Handles crvReport.Navigate

        Try

            'Report page number should be between 1 and PageCount
            Dim iPageCount As Integer
            Dim iNewPageNumber As Integer = e.NewPageNumber

            ' source is typed Object, so this chain of members is resolved late at run time.
            iPageCount = source.Controls(0).Controls(0).Document.PageCount
            If iNewPageNumber < 1 Then iNewPageNumber = 1
            If iNewPageNumber > iPageCount Then iNewPageNumber = iPageCount

            Me.tslCurrentPage.Text = Me.PageText & " " & iNewPageNumber.ToString() & " " & Me.OfText & " " & iPageCount.ToString()

        Catch

            Try

                Me.tslCurrentPage.Text = Me.PageText & " 0 " & Me.OfText & " 0"

            Catch

                'Silently caught errors to avoid screen freeze or hangs

            End Try

        End Try

    End Sub

    Private Sub tsbPrint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPrint.Click

        Try

            Me.crvReport.PrintReport()

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsbPrint_Click")

        End Try
    End Sub

    Private Sub tsbExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbExport.Click

        Try

            Me.crvReport.ExportReport()

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsbExport_Click")

        End Try

    End Sub

    ''' <summary>
    ''' Only asks the viewer to change page; the label is updated in crvReport_Navigate, not here.
    ''' </summary>
    Private Sub tsbFirstPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbFirstPage.Click

        Try

            Me.crvReport.ShowFirstPage()

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsbFirstPage_Click")

        End Try
    End Sub

    Private Sub tsbPreviousPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbPreviousPage.Click

        Try

            Me.crvReport.ShowPreviousPage()

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsbPreviousPage_Click")

        End Try
    End Sub

    Private Sub tsbNextPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbNextPage.Click

        Try

            Me.crvReport.ShowNextPage()

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsbNextPage_Click")

        End Try

    End Sub

    Private Sub tsbLastPage_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsbLastPage.Click

        Try

            Me.crvReport.ShowLastPage()

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsbLastPage_Click")

        End Try
    End Sub

    ''' <summary>
    ''' The eight zoom items map to fixed percentages falling from 400 for item 1 down to 25 for
    ''' item 8.
    ''' </summary>
    Private Sub tsmiZoom1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiZoom1.Click

        Try

            Me.crvReport.Zoom(400)

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsmiZoom1_Click")

        End Try

    End Sub

    Private Sub tsmiZoom2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiZoom2.Click

        Try

            Me.crvReport.Zoom(300)

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsmiZoom2_Click")

        End Try

    End Sub

    Private Sub tsmiZoom3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiZoom3.Click

        Try

            Me.crvReport.Zoom(200)

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsmiZoom3_Click")

        End Try

    End Sub

    Private Sub tsmiZoom4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiZoom4.Click

        Try

            Me.crvReport.Zoom(150)

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsmiZoom4_Click")

        End Try

    End Sub

    Private Sub tsmiZoom5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiZoom5.Click

        Try

            Me.crvReport.Zoom(100)

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsmiZoom5_Click")

        End Try

    End Sub

    Private Sub tsmiZoom6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiZoom6.Click

        Try

            Me.crvReport.Zoom(75)

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsmiZoom6_Click")

        End Try

    End Sub

    Private Sub tsmiZoom7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiZoom7.Click

        Try

            Me.crvReport.Zoom(50)

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsmiZoom7_Click")

        End Try

    End Sub

    Private Sub tsmiZoom8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tsmiZoom8.Click

        Try

            Me.crvReport.Zoom(25)

        Catch ex As Exception

            CatchException(ex, "Class frmReport: Sub tsmiZoom8_Click")

        End Try

    End Sub

#End Region

End Class

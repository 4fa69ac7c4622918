' Provides a base form that binds a master and a detail BindingSource, drives a data toolbar over
' the detail source, and writes changes back through cdbiMasterDetail. When the window handle is
' created, it raises a fixed series of Init events so derived forms can set up data, grids,
' controls and labels. It then registers the toolbar buttons with cceMasterDetail and puts them in
' view state. Add, edit, delete and save raise an On event whose flag a handler can use to veto
' the action, then act on bsDetail. Delete, save and cancel then call Update on dsMasterDetail and
' raise a completion event; CurrentChanged handlers report record changes only when count,
' position or filter really differ.
Imports Enabling_Engine.cssEE
Imports Control_Engine
Imports Database_Interface

Public Class frmMasterDetail
    ''' <summary>
    ''' Starting values of -1 and 0 match no state that a source with rows reports, so the first
    ''' CurrentChanged after rows load passes the change test.
    ''' </summary>
    Private MasterPosition As Integer = -1
    Private DetailPosition As Integer = -1

    Private MasterCount As Integer = 0
    Private DetailCount As Integer = 0

    ''' <summary>
    ''' Compared with the source's Filter by VB string rules, under which Nothing equals an empty
    ''' string, so an unfiltered source does not count as a change.
    ''' </summary>
    Private MasterFilter As String = Nothing
    Private DetailFilter As String = Nothing

    ''' <summary>
    ''' Handlers of InitDataToolStrip may change these defaults through ByRef before the buttons are
    ''' registered. AllowConfirm decides whether delete and save ask a Yes/No question first.
    ''' </summary>
    Private AllowNew As Boolean = True
    Private AllowEdit As Boolean = True
    Private AllowDelete As Boolean = True
    Private AllowScroll As Boolean = True
    Private AllowConfirm As Boolean = True

    ''' <summary>
    ''' Caption for the form and for every message box. InitDialogsTitle can replace it before it is
    ''' copied to Me.Text.
    ''' </summary>
    Private DialogsTitle As String = "frmMasterDetail"

    Protected cceMasterDetail As New cssCE
    Protected WithEvents cdbiMasterDetail As cssDI

    Protected dsMasterDetail As New DataSet
    Protected WithEvents bsMaster As New BindingSource
    Protected WithEvents bsDetail As New BindingSource

    ''' <summary>
    ''' The Init events are raised only from the HandleCreated handler, once each time the handle is
    ''' created.
    ''' </summary>
    Protected Event InitLiteralDatabase()
    Protected Event InitDialogsTitle(ByRef DialogsTitle As String)
    Protected Event InitDataToolStrip(ByRef AllowNew As String, ByRef AllowEdit As String, ByRef AllowDelete As String, ByRef AllowScroll As String, ByRef AllowConfirm As String)

    Protected Event InitMasterDataBase()
    Protected Event InitMasterGrids()
    Protected Event InitMasterControls()
    Protected Event InitMasterLabels()

    Protected Event InitDetailDataBase()
    Protected Event InitDetailGrids()
    Protected Event InitDetailControls()
    Protected Event InitDetailLabels()

    Protected Event OnChangeMasterRecord(ByVal Count As Integer, ByVal Position As Integer)
    Protected Event OnChangeDetailRecord(ByVal Count As Integer, ByVal Position As Integer)
    ''' <summary>
    ''' OnAdd, OnEdit, OnDelete and OnSave pass a flag that starts as True; a handler sets it to
    ''' False to veto the action.
    ''' </summary>
    Protected Event OnAdd(ByRef AllowAdd As Boolean)
    Protected Event OnEdit(ByRef AllowEdit As Boolean)
    Protected Event OnDelete(ByRef AllowDelete As Boolean)
    Protected Event OnSave(ByRef AllowSave As Boolean)
    Protected Event OnCancel()
    Protected Event OnAdded()
    Protected Event OnEdited()
    Protected Event OnDeleted()
    Protected Event OnSaved()
    Protected Event OnCanceled()

    ''' <summary>
    ''' At each stage the master is set up before the detail, and data sources come before grids,
    ''' controls and labels, so later steps can bind to what earlier handlers built.
    ''' </summary>
    Private Sub frmMasterDetail_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        Try
            SetCursor(Cursors.WaitCursor)

            RaiseEvent InitLiteralDatabase()
            RaiseEvent InitDialogsTitle(DialogsTitle)
            RaiseEvent InitDataToolStrip(AllowNew, AllowEdit, AllowDelete, AllowScroll, AllowConfirm)

            RaiseEvent InitMasterDataBase()
            RaiseEvent InitDetailDataBase()

            RaiseEvent InitMasterGrids()
            RaiseEvent InitDetailGrids()

            RaiseEvent InitMasterControls()
            RaiseEvent InitDetailControls()

            RaiseEvent InitMasterLabels()
            RaiseEvent InitDetailLabels()

            Me.Text = DialogsTitle

            ' A disallowed button is registered as Forbidden instead of its normal type. Save and
            ' Cancel below ignore the flags and are always supervised the same way.
            If AllowNew Then
                cceMasterDetail.AddSupervisedControl(tsbAdd, eEnablingType.Addable)
            Else
                cceMasterDetail.AddSupervisedControl(tsbAdd, eEnablingType.Forbidden)
            End If

            If AllowEdit Then
                cceMasterDetail.AddSupervisedControl(tsbEdit, eEnablingType.Editable)
            Else
                cceMasterDetail.AddSupervisedControl(tsbEdit, eEnablingType.Forbidden)
            End If

            If AllowDelete Then
                cceMasterDetail.AddSupervisedControl(tsbDelete, eEnablingType.Editable)
            Else
                cceMasterDetail.AddSupervisedControl(tsbDelete, eEnablingType.Forbidden)
            End If

            cceMasterDetail.AddSupervisedControl(tsbSave, eEnablingType.Restrained)
            cceMasterDetail.AddSupervisedControl(tsbCancel, eEnablingType.Restrained)

            If AllowScroll Then
                cceMasterDetail.AddSupervisedControl(tsbMoveFirst, eEnablingType.Scrollable)
                cceMasterDetail.AddSupervisedControl(tsbMovePrevious, eEnablingType.Scrollable)
                cceMasterDetail.AddSupervisedControl(tsbMoveNext, eEnablingType.Scrollable)
                cceMasterDetail.AddSupervisedControl(tsbMoveLast, eEnablingType.Scrollable)
            Else
                cceMasterDetail.AddSupervisedControl(tsbMoveFirst, eEnablingType.Forbidden)
                cceMasterDetail.AddSupervisedControl(tsbMovePrevious, eEnablingType.Forbidden)
                cceMasterDetail.AddSupervisedControl(tsbMoveNext, eEnablingType.Forbidden)
                cceMasterDetail.AddSupervisedControl(tsbMoveLast, eEnablingType.Forbidden)
            End If

            ' Puts every supervised control into its browsing state against bsDetail; this is the
            ' state that the add and edit buttons leave.
            cceMasterDetail.EnablingEngine.View(Me, bsDetail)
        Catch ex As Exception
            CatchException(ex, "Class frmMasterDetail: Sub frmMasterDetail_Load")
        Finally
            Try
                ' Only when hosted inside a parent control, the form is moved to the parent's
                ' top-left corner; a failure here is ignored so the cursor is still restored.
                If Not Me.Parent Is Nothing Then Me.SetDesktopLocation(0, 0)
            Catch
            End Try

            FinallySetCursor()
        End Try
    End Sub

    Private Sub bsMaster_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsMaster.CurrentChanged
        Try
            ' Example: a first event with 5 rows at position 0 differs from the stored 0 and -1,
            ' so it stores 5 and 0 and raises OnChangeMasterRecord(5, 0). A repeat with the same
            ' values does nothing.
            If (bsMaster.Count <> MasterCount) Or (bsMaster.Position <> MasterPosition) Or (bsMaster.Filter <> MasterFilter) Then
                MasterCount = bsMaster.Count
                MasterPosition = bsMaster.Position
                MasterFilter = bsMaster.Filter

                If bsMaster.DataMember.ToString = "" Then 'Bug do BindingSource quando remove registro
                    ' Reports an empty source, with no current record, instead of the count and
                    ' position the binding source holds.
                    RaiseEvent OnChangeMasterRecord(0, -1)
                Else
                    RaiseEvent OnChangeMasterRecord(MasterCount, MasterPosition)
                End If

                ' Each real master change returns the toolbar to view state, measured against the
                ' detail source.
                cceMasterDetail.EnablingEngine.View(Me, bsDetail)
            End If
        Catch ex As Exception
            CatchException(ex, "Class frmMasterDetail: Sub bsMaster_CurrentChanged")
        End Try
    End Sub

    Private Sub bsDetail_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsDetail.CurrentChanged
        Try
            If (bsDetail.Count <> DetailCount) Or (bsDetail.Position <> DetailPosition) Or (bsDetail.Filter <> DetailFilter) Then
                DetailCount = bsDetail.Count
                DetailPosition = bsDetail.Position
                DetailFilter = bsDetail.Filter

                If bsDetail.DataMember.ToString = "" Then 'Bug do BindingSource quando remove registro
                    RaiseEvent OnChangeDetailRecord(0, -1)
                Else
                    RaiseEvent OnChangeDetailRecord(DetailCount, DetailPosition)
                End If

                cceMasterDetail.EnablingEngine.View(Me, bsDetail)
            End If
        Catch ex As Exception
            CatchException(ex, "Class frmMasterDetail: Sub bsDetail_CurrentChanged")
        End Try
    End Sub

    Private Sub bsMaster_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingManagerDataErrorEventArgs) Handles bsMaster.DataError
        CatchException(e.Exception, "Class frmMasterDetail: Sub bsMaster_DataError")
    End Sub

    Private Sub bsDetail_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingManagerDataErrorEventArgs) Handles bsDetail.DataError
        CatchException(e.Exception, "Class frmMasterDetail: Sub bsDetail_DataError")
    End Sub


    Protected Sub tsbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAdd.Click
        Try
            Dim AllowAdd As Boolean = True
            RaiseEvent OnAdd(AllowAdd)

            ' AddNew appends a pending row, and IndexOf gives its index so it becomes the current
            ' record before the engine enters add mode.
            If AllowAdd Then bsDetail.Position = bsDetail.IndexOf(bsDetail.AddNew())
            If AllowAdd Then cceMasterDetail.EnablingEngine.Add(Me, bsDetail)
            If AllowAdd Then RaiseEvent OnAdded()
        Catch ex As Exception
            ' Drops the row that AddNew left pending (through the binding source, so that no later
            ' Cancelar takes another row for it) and returns the toolbar to view state if adding
            ' failed, and ignores a failure in doing so.
            Try
                If bsDetail.Current IsNot Nothing AndAlso bsDetail.Current.IsNew Then DirectCast(bsDetail, System.ComponentModel.ICancelAddNew).CancelNew(bsDetail.Position)
                cceMasterDetail.EnablingEngine.View(Me, bsDetail)
            Catch
            End Try

            CatchException(ex, "Class frmMasterDetail: Sub tsbAdd_Click")
        End Try
    End Sub

    Protected Sub tsbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        Try
            Dim AllowEdit As Boolean = True
            RaiseEvent OnEdit(AllowEdit)

            If AllowEdit Then cceMasterDetail.EnablingEngine.Edit(Me, bsDetail)
            If AllowEdit Then RaiseEvent OnEdited()
        Catch ex As Exception
            Try
                ' Returns the toolbar to view state if edit mode could not be entered; a failure
                ' here is ignored so the original error is still shown.
                cceMasterDetail.EnablingEngine.View(Me, bsDetail)
            Catch
            End Try

            CatchException(ex, "Class frmMasterDetail: Sub tsbEdit_Click")
        End Try
    End Sub

    Protected Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        Try
            ' With confirmation off, the delete runs at once. Otherwise the same steps run only
            ' after a Yes answer, and a No leaves everything untouched.
            If Not AllowConfirm Then

                Dim AllowDelete As Boolean = True
                RaiseEvent OnDelete(AllowDelete)

                ' A veto from OnDelete keeps the row, and Update and OnDeleted do not run.
                If AllowDelete Then
                    bsDetail.RemoveCurrent()

                    SetCursor(Cursors.WaitCursor)
                    ' The whole DataSet is passed to Update, not only the detail rows. The wait
                    ' cursor set just before is restored in the Finally block.
                    cdbiMasterDetail.Update(dsMasterDetail)

                    RaiseEvent OnDeleted()
                End If

            ElseIf MsgBox("Você tem certeza que deseja remover o registro atual?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, DialogsTitle) = MsgBoxResult.Yes Then

                Dim AllowDelete As Boolean = True
                RaiseEvent OnDelete(AllowDelete)

                If AllowDelete Then
                    bsDetail.RemoveCurrent()

                    SetCursor(Cursors.WaitCursor)
                    cdbiMasterDetail.Update(dsMasterDetail)

                    RaiseEvent OnDeleted()
                End If

            End If
        Catch ex As Exception
            CatchException(ex, "Class frmMasterDetail: Sub tsbDelete_Click")
        Finally
            FinallySetCursor()
        End Try
    End Sub

    Protected Sub tsbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        Try
            If Not AllowConfirm Then
                ' Switching to view first takes the toolbar out of edit mode before the vetoable
                ' event and the write.
                cceMasterDetail.EnablingEngine.View(Me, bsDetail)

                Dim AllowSave As Boolean = True
                RaiseEvent OnSave(AllowSave)

                If AllowSave Then
                    bsDetail.EndEdit()
                Else
                    ' A veto discards the pending edit, but Update still runs and OnCanceled is
                    ' raised instead of OnSaved.
                    bsDetail.CancelEdit()
                End If

                SetCursor(Cursors.WaitCursor)
                cdbiMasterDetail.Update(dsMasterDetail)

                If AllowSave Then
                    RaiseEvent OnSaved()
                Else
                    RaiseEvent OnCanceled()
                End If
            ElseIf MsgBox("Você tem certeza que deseja salvar o registro atual?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, DialogsTitle) = MsgBoxResult.Yes Then
                cceMasterDetail.EnablingEngine.View(Me, bsDetail)

                Dim AllowSave As Boolean = True
                RaiseEvent OnSave(AllowSave)

                If AllowSave Then
                    bsDetail.EndEdit()
                Else
                    bsDetail.CancelEdit()
                End If

                SetCursor(Cursors.WaitCursor)
                cdbiMasterDetail.Update(dsMasterDetail)

                If AllowSave Then
                    RaiseEvent OnSaved()
                Else
                    RaiseEvent OnCanceled()
                End If
            Else
                ' A No answer to the confirmation is handled as a cancel, with the same steps as
                ' tsbCancel_Click.
                cceMasterDetail.EnablingEngine.View(Me, bsDetail)

                RaiseEvent OnCancel()

                bsDetail.CancelEdit()

                SetCursor(Cursors.WaitCursor)
                cdbiMasterDetail.Update(dsMasterDetail)

                RaiseEvent OnCanceled()
            End If
        Catch ex As Exception
            Try
                ' Takes out a new row that was never saved when saving failed. IsNew is read
                ' late-bound, and an error such as no current record is ignored.
                If CBool(bsDetail.Current.IsNew) Then bsDetail.RemoveCurrent()
            Catch
            End Try

            CatchException(ex, "Class frmMasterDetail: Sub tsbSave_Click")
        Finally
            FinallySetCursor()
        End Try
    End Sub

    Protected Sub tsbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCancel.Click
        Try
            ' Returns to view state, raises OnCancel before the pending edit is discarded, then
            ' writes the dataset and raises OnCanceled.
            cceMasterDetail.EnablingEngine.View(Me, bsDetail)

            RaiseEvent OnCancel()
            bsDetail.CancelEdit()
            SetCursor(Cursors.WaitCursor)
            cdbiMasterDetail.Update(dsMasterDetail)
            RaiseEvent OnCanceled()
        Catch ex As Exception
            CatchException(ex, "Class frmMasterDetail: Sub tsbCancel_Click")
        Finally
            FinallySetCursor()
        End Try
    End Sub

    Protected Sub tsbMoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMoveFirst.Click
        Try
            ' Navigation moves only the detail source; the position change raises CurrentChanged,
            ' and bsDetail_CurrentChanged then reports the record and refreshes the toolbar.
            bsDetail.MoveFirst()
        Catch ex As Exception
            CatchException(ex, "Class frmMasterDetail: Sub tsbMoveFirst_Click")
        End Try
    End Sub

    Protected Sub tsbMovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMovePrevious.Click
        Try
            bsDetail.MovePrevious()
        Catch ex As Exception
            CatchException(ex, "Class frmMasterDetail: Sub tsbMovePrevious_Click")
        End Try
    End Sub

    Protected Sub tsbMoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMoveNext.Click
        Try
            bsDetail.MoveNext()
        Catch ex As Exception
            CatchException(ex, "Class frmMasterDetail: Sub tsbMoveNext_Click")
        End Try
    End Sub

    Protected Sub tsbMoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMoveLast.Click
        Try
            bsDetail.MoveLast()
        Catch ex As Exception
            CatchException(ex, "Class frmMasterDetail: Sub tsbMoveLast_Click")
        End Try
    End Sub


    ''' <summary>
    ''' If MsgBox throws, the error is swallowed and the function returns the default MsgBoxResult
    ''' value.
    ''' </summary>
    Protected Function ShowMessage(ByVal Message As String, ByVal Style As MsgBoxStyle) As MsgBoxResult
        Try
            Return MsgBox(Message, Style, DialogsTitle)
        Catch
        End Try
    End Function

    ''' <summary>
    ''' WaitCursor disables a visible form and Default re-enables it; any other cursor leaves
    ''' Enabled as it is. When hosted, the cursor goes on the parent so it shows over the whole
    ''' host.
    ''' </summary>
    Protected Sub SetCursor(ByVal Cursor As Cursor)
        If ((Cursor = Cursors.Default) And Me.Visible) Then Me.Enabled = True
        If ((Cursor = Cursors.WaitCursor) And Me.Visible) Then Me.Enabled = False

        If Not (Me.Parent Is Nothing) Then
            Me.Parent.Cursor = Cursor
        Else
            Me.Cursor = Cursor
        End If

        ' Forces a repaint so the cursor and enabled state show before long work such as Update
        ' starts.
        Me.Update()
    End Sub

    ''' <summary>
    ''' Swallows errors so that the Finally blocks calling it never throw in place of the original
    ''' exception.
    ''' </summary>
    Protected Sub FinallySetCursor()
        Try
            SetCursor(Cursors.Default)
        Catch
        End Try
    End Sub

    Protected Sub CatchException(ByVal ex As Exception)
        Try
            ' An error raised while showing the message box itself is swallowed.
            MsgBox(ex.Message, MsgBoxStyle.Critical, DialogsTitle)
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Message names the class and sub where the error was caught, and is shown on the line above
    ''' the exception text.
    ''' </summary>
    Protected Sub CatchException(ByVal ex As Exception, ByVal Message As String)
        Try
            MsgBox(Message & vbNewLine & ex.Message, MsgBoxStyle.Critical, DialogsTitle)
        Catch
        End Try
    End Sub
End Class

''' <summary>
''' Base data-entry form: subclasses handle its protected events to supply a database interface, a
''' dataset and the bindings, and it drives the Add/Edit/Delete/Save/Cancel and navigation toolbar
''' over bsMaster. When the handle is created it raises the Init events in a fixed order, then
''' registers each toolbar button with cceMaster by enabling type and puts the form in view mode.
''' Each toolbar action raises a veto event with a ByRef flag, changes bsMaster, pushes dsMaster
''' through cdbiMaster.Update and raises a completion event. bsMaster_CurrentChanged reports record
''' moves through OnChangeMasterRecord and refreshes the enabling state; errors go to CatchException
''' message boxes.
''' </summary>
Public Class frmMaster

#Region "Declarations"

    ''' <summary>
    ''' Cached binding state compared in bsMaster_CurrentChanged, so notifications fire only when
    ''' count, position or filter really change; -1 and 0 match an empty list.
    ''' </summary>
    Private MasterPosition As Integer = -1
    Private MasterCount As Integer = 0
    Private MasterFilter As String = Nothing

    ''' <summary>
    ''' Toolbar permissions; subclasses may change them in InitDataToolStrip before the buttons are
    ''' registered. AllowConfirm makes Delete and Save ask Yes/No first.
    ''' </summary>
    Private AllowNew As Boolean = True
    Private AllowEdit As Boolean = True
    Private AllowDelete As Boolean = True
    Private AllowScroll As Boolean = True
    Private AllowConfirm As Boolean = True

    Private DialogsTitle As String = "frmMaster"
    ''' <summary>
    ''' Receives each toolbar button with an enabling type; its EnablingEngine switches them between
    ''' view, add and edit states.
    ''' </summary>
    Protected cceMaster As New Control_Engine.cssCE
    Protected WithEvents cdbiMaster As Database_Interface.cssDI
    Protected dsMaster As New DataSet()
    Protected WithEvents bsMaster As New BindingSource()

#End Region

#Region "Events"

    Protected Event InitLiteralDatabase()
    Protected Event InitDialogsTitle(ByRef DialogsTitle As String)
    ''' <summary>
    ''' The Boolean fields are passed to these String parameters, so handlers see "True"/"False" and
    ''' whatever they assign is converted back to Boolean when the event returns.
    ''' </summary>
    Protected Event InitDataToolStrip(ByRef AllowNew As String, ByRef AllowEdit As String, ByRef AllowDelete As String, ByRef AllowScroll As String, ByRef AllowConfirm As String)
    Protected Event InitMasterDataBase()
    Protected Event InitMasterGrids()
    Protected Event InitMasterControls()
    Protected Event InitMasterLabels()


    Protected Event OnChangeMasterRecord(ByVal Count As Integer, ByVal Position As Integer)

    ''' <summary>
    ''' Raised before the action with the flag set to True; a handler sets it to False to veto.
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

#End Region

#Region "Form"

    Private Sub frmMaster_HandleCreated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleCreated
        Try
            ' Order matters: title and toolbar flags must be known before the buttons are
            ' registered below, and data binding must exist before View reads bsMaster.
            Me.SetCursor(Cursors.WaitCursor)
            RaiseEvent InitLiteralDatabase()
            RaiseEvent InitDialogsTitle(DialogsTitle)
            RaiseEvent InitDataToolStrip(AllowNew, AllowEdit, AllowDelete, AllowScroll, AllowConfirm)
            RaiseEvent InitMasterDataBase()
            RaiseEvent InitMasterGrids()
            RaiseEvent InitMasterControls()
            RaiseEvent InitMasterLabels()
            Me.Text = DialogsTitle
            ' Add uses the Addable type while Edit and Delete share Editable; a disabled
            ' permission registers the button as Forbidden instead.
            If AllowNew = True Then Me.cceMaster.AddSupervisedControl(Me.tsbAdd, Enabling_Engine.cssEE.eEnablingType.Addable) Else Me.cceMaster.AddSupervisedControl(Me.tsbAdd, Enabling_Engine.cssEE.eEnablingType.Forbidden)
            If AllowEdit = True Then Me.cceMaster.AddSupervisedControl(Me.tsbEdit, Enabling_Engine.cssEE.eEnablingType.Editable) Else Me.cceMaster.AddSupervisedControl(Me.tsbEdit, Enabling_Engine.cssEE.eEnablingType.Forbidden)
            If AllowDelete = True Then Me.cceMaster.AddSupervisedControl(Me.tsbDelete, Enabling_Engine.cssEE.eEnablingType.Editable) Else Me.cceMaster.AddSupervisedControl(Me.tsbDelete, Enabling_Engine.cssEE.eEnablingType.Forbidden)
            ' Save and Cancel are always registered, as Restrained, whatever the flags.
            Me.cceMaster.AddSupervisedControl(Me.tsbSave, Enabling_Engine.cssEE.eEnablingType.Restrained)
            Me.cceMaster.AddSupervisedControl(Me.tsbCancel, Enabling_Engine.cssEE.eEnablingType.Restrained)
            If AllowScroll = True Then
                Me.cceMaster.AddSupervisedControl(Me.tsbMoveFirst, Enabling_Engine.cssEE.eEnablingType.Scrollable)
                Me.cceMaster.AddSupervisedControl(Me.tsbMovePrevious, Enabling_Engine.cssEE.eEnablingType.Scrollable)
                Me.cceMaster.AddSupervisedControl(Me.tsbMoveNext, Enabling_Engine.cssEE.eEnablingType.Scrollable)
                Me.cceMaster.AddSupervisedControl(Me.tsbMoveLast, Enabling_Engine.cssEE.eEnablingType.Scrollable)
            Else
                Me.cceMaster.AddSupervisedControl(Me.tsbMoveFirst, Enabling_Engine.cssEE.eEnablingType.Forbidden)
                Me.cceMaster.AddSupervisedControl(Me.tsbMovePrevious, Enabling_Engine.cssEE.eEnablingType.Forbidden)
                Me.cceMaster.AddSupervisedControl(Me.tsbMoveNext, Enabling_Engine.cssEE.eEnablingType.Forbidden)
                Me.cceMaster.AddSupervisedControl(Me.tsbMoveLast, Enabling_Engine.cssEE.eEnablingType.Forbidden)
            End If
            ' Starts the form in view (browse) mode.
            Me.cceMaster.EnablingEngine.View(Me, Me.bsMaster)
        Catch ex As Exception
            CatchException(ex, "Class frmMaster: Sub frmMaster_Load")
        Finally
            Try
                ' When hosted inside a parent control the form is moved to its top-left corner;
                ' failures here are ignored.
                If Me.Parent IsNot Nothing Then Me.SetDesktopLocation(0, 0)
            Catch
            End Try
            FinallySetCursor()
        End Try
    End Sub

#End Region

#Region "Binding Source"

    Private Sub bsMaster_CurrentChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles bsMaster.CurrentChanged
        Try
            ' Example: five rows at position 2, then AddNew gives Count 6 and Position 5, so the
            ' cache is updated and OnChangeMasterRecord(6, 5) is raised.
            If bsMaster.Count <> Me.MasterCount Or bsMaster.Position <> Me.MasterPosition Or bsMaster.Filter <> Me.MasterFilter Then
                Me.MasterCount = bsMaster.Count
                Me.MasterPosition = bsMaster.Position
                Me.MasterFilter = bsMaster.Filter
                ' An empty DataMember is reported as no records (0, -1) instead of the list's own
                ' count.
                If bsMaster.DataMember.ToString = "" Then
                    RaiseEvent OnChangeMasterRecord(0, -1)
                Else
                    RaiseEvent OnChangeMasterRecord(Me.MasterCount, Me.MasterPosition)
                End If
                ' Any record change puts the toolbar back into view mode.
                Me.cceMaster.EnablingEngine.View(Me, bsMaster)
            End If
        Catch ex As Exception
            CatchException(ex, "Class frmMaster: Sub bsMaster_CurrentChanged")
        End Try
    End Sub

    Private Sub bsMaster_DataError(ByVal sender As Object, ByVal e As System.Windows.Forms.BindingManagerDataErrorEventArgs) Handles bsMaster.DataError
        CatchException(e.Exception, "Class frmMaster: Sub bsMaster_DataError")
    End Sub

#End Region

#Region "ToolStrip"

    Protected Sub tsbAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbAdd.Click
        Try
            Dim AllowAdd As Boolean = True
            RaiseEvent OnAdd(AllowAdd)
            ' Setting Position to the new row raises CurrentChanged, whose View call runs first;
            ' Add below then switches the toolbar to add mode.
            If AllowAdd = True Then bsMaster.Position = bsMaster.IndexOf(bsMaster.AddNew())
            If AllowAdd = True Then Me.cceMaster.EnablingEngine.Add(Me, bsMaster)
            If AllowAdd = True Then RaiseEvent OnAdded()
        Catch ex As Exception
            Try
                Me.cceMaster.EnablingEngine.View(Me, bsMaster)
            Catch
            End Try
            CatchException(ex, "Class frmMaster: Sub tsbAdd_Click")
        End Try
    End Sub

    Protected Sub tsbEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbEdit.Click
        Try
            Dim AllowEdit As Boolean = True
            RaiseEvent OnEdit(AllowEdit)
            ' Edit only changes the enabling state; the bound controls write to the current row
            ' until Save or Cancel ends the edit.
            If AllowEdit = True Then Me.cceMaster.EnablingEngine.Edit(Me, bsMaster)
            If AllowEdit = True Then RaiseEvent OnEdited()
        Catch ex As Exception
            ' On failure the toolbar is returned to view mode before the error is shown.
            Try
                Me.cceMaster.EnablingEngine.View(Me, bsMaster)
            Catch
            End Try
            CatchException(ex, "Class frmMaster: Sub tsbEdit_Click")
        End Try
    End Sub

    Protected Sub tsbDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbDelete.Click
        Try
            ' Both branches run the same steps; with AllowConfirm True they run only after a Yes
            ' answer, and No does nothing.
            If Me.AllowConfirm = False Then
                Dim AllowDelete As Boolean = True
                RaiseEvent OnDelete(AllowDelete)
                ' Update and OnDeleted run only when no handler vetoed the removal.
                If AllowDelete = True Then
                    ' The row is removed from the binding source first, and then Update sends the
                    ' deletion in dsMaster to the database.
                    bsMaster.RemoveCurrent()
                    Me.SetCursor(Cursors.WaitCursor)
                    cdbiMaster.Update(dsMaster)
                    RaiseEvent OnDeleted()
                End If
            ElseIf MsgBox("Você tem certeza que deseja remover o registro atual?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.DialogsTitle) = MsgBoxResult.Yes Then
                Dim AllowDelete As Boolean = True
                RaiseEvent OnDelete(AllowDelete)
                If AllowDelete = True Then
                    bsMaster.RemoveCurrent()
                    Me.SetCursor(Cursors.WaitCursor)
                    cdbiMaster.Update(dsMaster)
                    RaiseEvent OnDeleted()
                End If
            End If
        Catch ex As Exception
            CatchException(ex, "Class frmMaster: Sub tsbDelete_Click")
        Finally
            FinallySetCursor()
        End Try
    End Sub

    Protected Sub tsbSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbSave.Click
        Try
            If Me.AllowConfirm = False Then
                ' View is set before OnSave so the toolbar leaves add/edit mode whether the save
                ' goes ahead or is vetoed.
                cceMaster.EnablingEngine.View(Me, bsMaster)
                Dim AllowSave As Boolean = True
                RaiseEvent OnSave(AllowSave)
                ' A veto cancels the pending edit instead, yet Update still runs and OnCanceled is
                ' raised in place of OnSaved.
                If AllowSave = True Then bsMaster.EndEdit() Else bsMaster.CancelEdit()
                Me.SetCursor(Cursors.WaitCursor)
                cdbiMaster.Update(dsMaster)
                If AllowSave = True Then RaiseEvent OnSaved() Else RaiseEvent OnCanceled()
            ElseIf MsgBox("Você tem certeza que deseja salvar o registro atual?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, Me.DialogsTitle) = MsgBoxResult.Yes Then
                cceMaster.EnablingEngine.View(Me, bsMaster)
                Dim AllowSave As Boolean = True
                RaiseEvent OnSave(AllowSave)
                If AllowSave = True Then bsMaster.EndEdit() Else bsMaster.CancelEdit()
                Me.SetCursor(Cursors.WaitCursor)
                cdbiMaster.Update(dsMaster)
                If AllowSave = True Then RaiseEvent OnSaved() Else RaiseEvent OnCanceled()
            Else
                ' Answering No to the save prompt behaves like the Cancel button.
                Me.cceMaster.EnablingEngine.View(Me, bsMaster)
                RaiseEvent OnCancel()
                bsMaster.CancelEdit()
                Me.SetCursor(Cursors.WaitCursor)
                cdbiMaster.Update(dsMaster)
                RaiseEvent OnCanceled()
            End If
        Catch ex As Exception
            Try
                ' If the failed save was of a newly added row, that row is removed so it does not
                ' stay in the list; errors here are ignored.
                If bsMaster.Current.IsNew Then bsMaster.RemoveCurrent()
            Catch
            End Try
            CatchException(ex, "Class frmMaster: Sub tsbSave_Click")
        Finally
            FinallySetCursor()
        End Try
    End Sub

    Protected Sub tsbCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbCancel.Click
        Try
            ' Cancel discards the current edit, or an uncommitted new row, and then still calls
            ' Update on dsMaster.
            Me.cceMaster.EnablingEngine.View(Me, bsMaster)
            RaiseEvent OnCancel()
            bsMaster.CancelEdit()
            Me.SetCursor(Cursors.WaitCursor)
            cdbiMaster.Update(dsMaster)
            RaiseEvent OnCanceled()
        Catch ex As Exception
            CatchException(ex, "Class frmMaster: Sub tsbCancel_Click")
        Finally
            FinallySetCursor()
        End Try
    End Sub


    Protected Sub tsbMoveFirst_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMoveFirst.Click
        Try
            bsMaster.MoveFirst()
        Catch ex As Exception
            CatchException(ex, "Class frmMaster: Sub tsbMoveFirst_Click")
        End Try
    End Sub

    Protected Sub tsbMovePrevious_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMovePrevious.Click
        Try
            bsMaster.MovePrevious()
        Catch ex As Exception
            CatchException(ex, "Class frmMaster: Sub tsbMovePrevious_Click")
        End Try
    End Sub

    Protected Sub tsbMoveNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMoveNext.Click
        Try
            bsMaster.MoveNext()
        Catch ex As Exception
            CatchException(ex, "Class frmMaster: Sub tsbMoveNext_Click")
        End Try
    End Sub

    Protected Sub tsbMoveLast_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsbMoveLast.Click
        Try
            bsMaster.MoveLast()
        Catch ex As Exception
            CatchException(ex, "Class frmMaster: Sub tsbMoveLast_Click")
        End Try
    End Sub

#End Region

#Region "MsgBox"

    Protected Function ShowMessage(ByVal Message As String, ByVal Style As MsgBoxStyle) As MsgBoxResult
        Try
            ' Uses the form's title as the caption; a failure while showing the box is swallowed.
            Return MsgBox(Message, Style, Me.DialogsTitle)
        Catch
        End Try
    End Function

#End Region

#Region "Cursor"

    Protected Sub SetCursor(ByVal Cursor As Cursor)
        ' The wait cursor disables a visible form so no further clicks arrive during database
        ' work; the default cursor re-enables it.
        If Cursor = Cursors.Default And Me.Visible = True Then Me.Enabled = True
        If Cursor = Cursors.WaitCursor And Me.Visible = True Then Me.Enabled = False
        ' When the form is hosted in a parent the cursor is set on the parent, so it shows over
        ' the whole host.
        If Me.Parent IsNot Nothing Then Me.Parent.Cursor = Cursor Else Me.Cursor = Cursor
        ' Forces a repaint so the cursor and enabled state show before a long blocking call.
        Me.Update()
    End Sub

    ''' <summary>
    ''' Called from Finally blocks to restore the default cursor and re-enable the form; its own
    ''' errors are swallowed so the original exception is kept.
    ''' </summary>
    Protected Sub FinallySetCursor()
        Try
            SetCursor(Cursors.Default)
        Catch
        End Try
    End Sub

#End Region

#Region "CatchException"

    Protected Sub CatchException(ByVal ex As Exception)
        Try : MsgBox(ex.Message, MsgBoxStyle.Critical, Me.DialogsTitle) : Catch : End Try
    End Sub

    ''' <summary>
    ''' The message names the class and method where the error was caught and is placed above the
    ''' exception text, in a critical box titled with DialogsTitle.
    ''' </summary>
    Protected Sub CatchException(ByVal ex As Exception, ByVal Message As String)
        Try : MsgBox(Message + vbCrLf + ex.Message, MsgBoxStyle.Critical, Me.DialogsTitle) : Catch : End Try
    End Sub

#End Region

End Class

Imports Enabling_Engine
Imports Mask_Engine

''' <summary>cssME's masks and cssEE's enabling, on real controls.</summary>
Public Class EngineTests

    <Fact>
    Public Sub UnsignedIntegerBoxRefusesASignAndNormalisesOnLeave()
        Dim ME1 As New cssME
        Dim Box As New TextBox With {.Name = "TextBox1"}
        ' The first registration of a box succeeds. Registering the same box again is refused,
        ' even with another mask type.
        Assert.True(ME1.AddSupervisedControl(Box, cssME.eMaskType.UnsignedInteger))
        Assert.False(ME1.AddSupervisedControl(Box, cssME.eMaskType.Alphanumeric))

        Dim Minus As New KeyPressEventArgs("-"c)
        ' The handler is called directly. A refused key comes back changed to ChrW(0).
        ME1.TextBoxKeyPress(Box, Minus)
        Assert.Equal(ChrW(0), Minus.KeyChar)
        Dim Letter As New KeyPressEventArgs("a"c)
        ME1.TextBoxKeyPress(Box, Letter)
        Assert.Equal(ChrW(0), Letter.KeyChar)

        Box.Text = "007"
        ' Leaving the box strips the leading zeros from the number.
        ME1.TextBoxLeave(Box, EventArgs.Empty)
        Assert.Equal("7", Box.Text)
    End Sub

    <Fact>
    Public Sub ToolbarFollowsBrowseAndEditStates()
        Dim EE As New cssEE
        Dim Add As New ToolStripButton With {.Name = "tsbAdd"}
        Dim Edit As New ToolStripButton With {.Name = "tsbEdit"}
        Dim Save As New ToolStripButton With {.Name = "tsbSave"}
        Dim Move As New ToolStripButton With {.Name = "tsbMoveNext"}
        Dim Locked As New ToolStripButton With {.Name = "tsbDelete"}
        Dim Grid As New DataGridView With {.Name = "dgvMaster"}
        EE.AddSupervisedControl(Add, cssEE.eEnablingType.Addable)
        EE.AddSupervisedControl(Edit, cssEE.eEnablingType.Editable)
        EE.AddSupervisedControl(Save, cssEE.eEnablingType.Restrained)
        EE.AddSupervisedControl(Move, cssEE.eEnablingType.Scrollable)
        EE.AddSupervisedControl(Locked, cssEE.eEnablingType.Forbidden)
        EE.AddSupervisedControl(Grid, cssEE.eEnablingType.Supervised_SearchField)
        ' The duplicate is refused although it is a new object, because it carries a name already
        ' registered.
        Assert.False(EE.AddSupervisedControl(New ToolStripButton With {.Name = "tsbAdd"}, cssEE.eEnablingType.Forbidden))

        Dim Empty As New BindingSource With {.DataSource = New List(Of String)}
        ' With an empty source, only the Addable button and the search grid stay enabled.
        ' Forbidden stays off in all three states below.
        EE.View(Nothing, Empty)
        Assert.Equal({True, False, False, False, False, True}, {Add.Enabled, Edit.Enabled, Save.Enabled, Move.Enabled, Locked.Enabled, Grid.Enabled})

        Dim Rows As New BindingSource With {.DataSource = New List(Of String) From {"a", "b"}}
        ' Once there are rows, Edit and the scrolling buttons turn on as well.
        EE.View(Nothing, Rows)
        Assert.Equal({True, True, False, True, False, True}, {Add.Enabled, Edit.Enabled, Save.Enabled, Move.Enabled, Locked.Enabled, Grid.Enabled})

        ' In edit mode only the Restrained Save button is enabled, and the grid is locked.
        EE.Edit(Nothing, Rows)
        Assert.Equal({False, False, True, False, False, False}, {Add.Enabled, Edit.Enabled, Save.Enabled, Move.Enabled, Locked.Enabled, Grid.Enabled})
    End Sub

End Class

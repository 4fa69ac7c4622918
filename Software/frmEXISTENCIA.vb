Imports SolreLix

''' <summary>
''' Which alarms are fitted on one announcer, board by board: frmPOLARIDADE's form and flow on
''' the existence mask (read with CMD_06, written with CMD_15), under its own name and literals.
''' A set bit means the alarm is fitted.
''' </summary>
Public Class frmEXISTENCIA
    Inherits frmPOLARIDADE

    Public Sub New()
        MyBase.New()
        Name = "frmEXISTENCIA"
        FormName = "frmEXISTENCIA"
    End Sub

    Protected Overrides ReadOnly Property ReadCode() As Byte
        Get
            Return 6
        End Get
    End Property

    Protected Overrides ReadOnly Property WriteCode() As Byte
        Get
            Return &H15
        End Get
    End Property

    Protected Overrides Sub ReadBoards(ByVal AC As cssAC, ByVal Address As Byte)
        AC.CMD_06(Address)
    End Sub

    Protected Overrides Sub WriteBoard(ByVal AC As cssAC, ByVal Address As Byte, ByVal Board As Byte, ByVal Mask As Byte)
        AC.CMD_15(Address, Board, Mask)
    End Sub
End Class

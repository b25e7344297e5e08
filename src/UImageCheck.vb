''' <summary>
''' Preview options of the score sheet, shown only on test screens: grid, grey background and zoom
''' for the page images, and a button that opens the print preview.
''' </summary>
Friend Class UImageCheck

#Region "Events"

    ''' <summary>
    ''' True when a box is ticked or cleared (the pages are drawn again), False when the preview
    ''' button is clicked.
    ''' </summary>
    Public Event Change(vType As Boolean)

    Private Sub C_CheckedChanged(sender As Object, e As EventArgs) Handles C_Grille.CheckedChanged, C_Fond.CheckedChanged, C_Zoom.CheckedChanged
        RaiseEvent Change(True)
    End Sub

    Private Sub B_Aperçu_Click(sender As Object, e As EventArgs) Handles B_Aperçu.Click
        RaiseEvent Change(False)
    End Sub
#End Region

#Region "Public Properties"

    ''' <summary>
    ''' All three start cleared, so the hidden control of a normal screen gives the printed look.
    ''' </summary>
    Public ReadOnly Property Grille As Boolean
        Get
            Return C_Grille.Checked
        End Get
    End Property

    Public ReadOnly Property Fond As Boolean
        Get
            Return C_Fond.Checked
        End Get
    End Property

    Public ReadOnly Property Zoom As Boolean
        Get
            Return C_Zoom.Checked
        End Get
    End Property

    ''' <summary>
    ''' The preview needs a printer, so the button follows the printer list.
    ''' </summary>
    Public WriteOnly Property Preview_Enabled As Boolean
        Set(vEnabled As Boolean)
            B_Aperçu.Enabled = vEnabled
        End Set
    End Property
#End Region

End Class

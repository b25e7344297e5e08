' Displays the rules for a chosen format through a scoring-sheet object, and lets the user change
' the format and toggle tooltips. ShowDialog stores the origin and format, builds the sheet, shows
' the form, then disposes of the sheet. Load draws the rules into U_Image and enables only the
' navigation button that matches the origin.
Option Strict On
Option Explicit On
Option Infer Off

Imports System.Windows.Forms

Friend Class FRéglement

    '*** Cette feuille doit rester simple, aucune fonction typique Access (la feuille de  ***
    '***   marque Excel fera le travail nécessaire                                        ***

    Private AToolTip As ToolTip
    Private AOrigine As ModEnumération.EOrigine
    Private AFormat As ClsFormat
    Private AFeuilleMarque As ClsFeuilleMarque
    Private ADimension As ClsFormTaille

    '********************************************************************************************
    Public Overloads Function ShowDialog(vOrigine As ModEnumération.EOrigine, vFormat As ClsFormat) As DialogResult
        ADimension = New ClsFormTaille(Me)
        AFormat = vFormat
        AOrigine = vOrigine
        ' The sheet object is created before the dialog is shown because Me_Load and
        ' U_Formats_ChangeTexte both draw through it.
        AFeuilleMarque = New ClsFeuilleMarque(New ClsFeuille(AFormat))
        Dim vRep As DialogResult = ADimension.ShowDialog(Me, V_Fond, Nothing, Nothing, ModBounds.EFormatSize.Normal, Nothing)
        ' The sheet is disposed of once the dialog returns, whatever its result.
        AFeuilleMarque.Dispose()
        Return vRep
    End Function

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.Text = CTitreComité & " : Réglement"
        U_Formats.Set_Format = AFormat
        With U_Commande
            .Initialisation(CToolTip, ModEnumération.EFond.Sans)
            .Enabled_Feuille = False
            .Enabled_Règlement = False
        End With
        ' With origin Rencontre, for example, only B_Rencontre is enabled and B_Principale stays
        ' disabled.
        B_Rencontre.Enabled = AOrigine = ModEnumération.EOrigine.Rencontre
        B_Principale.Enabled = AOrigine = ModEnumération.EOrigine.Principale
        B_Feuille.Enabled = False               'vaut mieux empêcher d'aller plus avant dans cette version
        AFeuilleMarque.Règlements(AFormat, U_Image)
        ' SP_ToolTip must run before SP_Active, which sets AToolTip.Active and needs the tooltip
        ' to exist.
        SP_ToolTip()
        SP_Active()
        ADimension.SetFlag()
    End Sub

    Private Sub U_Commande_BullesCheck(vChecked As Boolean) Handles U_Commande.BullesCheck
        ' CToolTip is not a member of this form. Updating it before SP_Active makes every tooltip
        ' here follow the checkbox.
        CToolTip = vChecked
        SP_Active()
    End Sub

    Private Sub U_Formats_ChangeTexte() Handles U_Formats.ChangeTexte
        ' Redraws using the format now selected in U_Formats, while AFormat keeps the value passed
        ' to ShowDialog.
        AFeuilleMarque.Règlements(U_Formats.Get_Format, U_Image)
    End Sub

    Private Sub SP_ToolTip()
        AToolTip = New ToolTip
        With AToolTip
            .IsBalloon = True
            .SetToolTip(B_Feuille, "Visualisation de la feuille de marque")
            .SetToolTip(B_Rencontre, "Lancer ou reprendre la rencontre")
            .SetToolTip(B_Principale, "Paramètres d'avant match")
        End With
    End Sub

    Private Sub SP_Active()
        Dim vOK As Boolean = CToolTip
        AToolTip.Active = vOK
        U_Commande.Active_Bulles = vOK
        U_Formats.Active = vOK
    End Sub

End Class

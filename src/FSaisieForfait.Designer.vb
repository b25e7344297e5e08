<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FSaisieForfait
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If ADimension IsNot Nothing Then
                    ADimension.Dispose()
                    ADimension = Nothing
                End If

                If components IsNot Nothing Then
                    components.Dispose()
                End If
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        V_Fond = New Label()
        P_Commande = New Panel()
        B_Supprimer = New UButtons()
        B_Quitter = New Button()
        B_Valider = New Button()
        U_Officiel = New UCadre()
        U_Motif = New URadios()
        U_Equipe = New URadios()
        P_Commande.SuspendLayout()
        U_Officiel.SuspendLayout()
        SuspendLayout()
        ' 
        ' V_Fond
        ' 
        V_Fond.Dock = DockStyle.Fill
        V_Fond.Location = New Point(0, 0)
        V_Fond.Name = "V_Fond"
        V_Fond.Size = New Size(580, 230)
        V_Fond.TabIndex = 2
        ' 
        ' P_Commande
        ' 
        P_Commande.Controls.Add(B_Supprimer)
        P_Commande.Controls.Add(B_Quitter)
        P_Commande.Controls.Add(B_Valider)
        P_Commande.Location = New Point(450, 10)
        P_Commande.Name = "P_Commande"
        P_Commande.Size = New Size(120, 210)
        P_Commande.TabIndex = 1
        ' 
        ' B_Supprimer
        ' 
        B_Supprimer.Font = New Font("Arial", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        B_Supprimer.Location = New Point(10, 60)
        B_Supprimer.Name = "B_Supprimer"
        B_Supprimer.Size = New Size(100, 40)
        B_Supprimer.TabIndex = 0
        B_Supprimer.ValeurConfirmation = True
        B_Supprimer.ValeurTextes = "Supprimer"
        ' 
        ' B_Quitter
        ' 
        B_Quitter.DialogResult = DialogResult.Cancel
        B_Quitter.Location = New Point(10, 160)
        B_Quitter.Name = "B_Quitter"
        B_Quitter.Size = New Size(100, 40)
        B_Quitter.TabIndex = 2
        B_Quitter.Text = "Quitter"
        ' 
        ' B_Valider
        ' 
        B_Valider.DialogResult = DialogResult.OK
        B_Valider.Location = New Point(10, 110)
        B_Valider.Name = "B_Valider"
        B_Valider.Size = New Size(100, 40)
        B_Valider.TabIndex = 1
        B_Valider.Text = "Valider"
        ' 
        ' U_Officiel
        ' 
        U_Officiel.Controls.Add(U_Motif)
        U_Officiel.Controls.Add(U_Equipe)
        U_Officiel.Location = New Point(20, 15)
        U_Officiel.Name = "U_Officiel"
        U_Officiel.Size = New Size(425, 195)
        U_Officiel.TabIndex = 0
        U_Officiel.Text = "Perte de la rencontre par forfait"
        ' 
        ' U_Motif
        ' 
        U_Motif.Font = New Font("Arial", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        U_Motif.Location = New Point(90, 25)
        U_Motif.Name = "U_Motif"
        U_Motif.Size = New Size(320, 155)
        U_Motif.TabIndex = 1
        U_Motif.ValeurCadre = "Motif"
        U_Motif.ValeurHeights = "1;1;1;1;0"
        U_Motif.ValeurTextes = "Sans;Ne s'est pas déplacée;Arrivée hors délais;Refuse de jouer;Empêche le bon déroulement de la rencontre"
        ' 
        ' U_Equipe
        ' 
        U_Equipe.Font = New Font("Arial", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        U_Equipe.Location = New Point(15, 25)
        U_Equipe.Name = "U_Equipe"
        U_Equipe.Size = New Size(60, 75)
        U_Equipe.TabIndex = 0
        U_Equipe.ValeurCadre = "Equipe"
        U_Equipe.ValeurHeights = "1;1"
        U_Equipe.ValeurTextes = "A;B"
        ' 
        ' FSaisieForfait
        ' 
        AutoScaleMode = AutoScaleMode.None
        ClientSize = New Size(580, 230)
        Controls.Add(P_Commande)
        Controls.Add(U_Officiel)
        Controls.Add(V_Fond)
        Font = New Font("Arial", 9.75F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        FormBorderStyle = FormBorderStyle.FixedSingle
        Name = "FSaisieForfait"
        StartPosition = FormStartPosition.CenterParent
        Text = "Saisie du forfait"
        P_Commande.ResumeLayout(False)
        U_Officiel.ResumeLayout(False)
        U_Officiel.PerformLayout()
        ResumeLayout(False)
    End Sub

    Private WithEvents V_Fond As Label
    Private WithEvents U_Officiel As UCadre
    Private WithEvents P_Commande As Panel
    Private WithEvents B_Quitter As Button
    Private WithEvents B_Valider As Button
    Private WithEvents U_Equipe As URadios
    Private WithEvents U_Motif As URadios
    Private WithEvents B_Supprimer As UButtons
End Class

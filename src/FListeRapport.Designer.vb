<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FListeRapport
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If AToolTip IsNot Nothing Then
                    AToolTip.Dispose()
                    AToolTip = Nothing
                End If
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.V_Fond = New System.Windows.Forms.Label()
        Me.P_Commande1 = New System.Windows.Forms.Panel()
        Me.U_Anomalies = New ElvaNor.UButtons()
        Me.B_Valider = New System.Windows.Forms.Button()
        Me.B_Quitter = New System.Windows.Forms.Button()
        Me.V_ScrollBar = New System.Windows.Forms.VScrollBar()
        Me.P_Labels = New System.Windows.Forms.Panel()
        Me.U_Commande = New ElvaNor.UCommande()
        Me.P_Commande1.SuspendLayout()
        Me.P_Labels.SuspendLayout()
        Me.SuspendLayout()
        '
        'V_Fond
        '
        Me.V_Fond.Dock = System.Windows.Forms.DockStyle.Fill
        Me.V_Fond.Location = New System.Drawing.Point(0, 0)
        Me.V_Fond.Name = "V_Fond"
        Me.V_Fond.Size = New System.Drawing.Size(1200, 675)
        Me.V_Fond.TabIndex = 3
        '
        'P_Commande1
        '
        Me.P_Commande1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.P_Commande1.Controls.Add(Me.U_Anomalies)
        Me.P_Commande1.Controls.Add(Me.B_Valider)
        Me.P_Commande1.Controls.Add(Me.B_Quitter)
        Me.P_Commande1.Location = New System.Drawing.Point(1070, 210)
        Me.P_Commande1.Name = "P_Commande1"
        Me.P_Commande1.Size = New System.Drawing.Size(120, 435)
        Me.P_Commande1.TabIndex = 2
        '
        'U_Anomalies
        '
        Me.U_Anomalies.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.U_Anomalies.Location = New System.Drawing.Point(0, 5)
        Me.U_Anomalies.Name = "U_Anomalies"
        Me.U_Anomalies.Size = New System.Drawing.Size(120, 220)
        Me.U_Anomalies.TabIndex = 0
        Me.U_Anomalies.ValeurCadre = "Anomalies"
        Me.U_Anomalies.ValeurEspace = 10
        Me.U_Anomalies.ValeurHeights = "0;0;0;0"
        Me.U_Anomalies.ValeurTextes = "Réserves;Réclamations;Incidents;Forfaits"
        '
        'B_Valider
        '
        Me.B_Valider.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.B_Valider.Location = New System.Drawing.Point(10, 285)
        Me.B_Valider.Name = "B_Valider"
        Me.B_Valider.Size = New System.Drawing.Size(100, 40)
        Me.B_Valider.TabIndex = 1
        Me.B_Valider.Text = "Valider"
        '
        'B_Quitter
        '
        Me.B_Quitter.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.B_Quitter.Location = New System.Drawing.Point(10, 335)
        Me.B_Quitter.Name = "B_Quitter"
        Me.B_Quitter.Size = New System.Drawing.Size(100, 40)
        Me.B_Quitter.TabIndex = 2
        Me.B_Quitter.Text = "Quitter"
        '
        'V_ScrollBar
        '
        Me.V_ScrollBar.Dock = System.Windows.Forms.DockStyle.Right
        Me.V_ScrollBar.Location = New System.Drawing.Point(1018, 0)
        Me.V_ScrollBar.Name = "V_ScrollBar"
        Me.V_ScrollBar.Size = New System.Drawing.Size(20, 613)
        Me.V_ScrollBar.TabIndex = 0
        Me.V_ScrollBar.TabStop = True
        '
        'P_Labels
        '
        Me.P_Labels.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.P_Labels.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.P_Labels.Controls.Add(Me.V_ScrollBar)
        Me.P_Labels.Location = New System.Drawing.Point(20, 20)
        Me.P_Labels.Name = "P_Labels"
        Me.P_Labels.Size = New System.Drawing.Size(1040, 615)
        Me.P_Labels.TabIndex = 0
        '
        'U_Commande
        '
        Me.U_Commande.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.U_Commande.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.U_Commande.Location = New System.Drawing.Point(1080, 20)
        Me.U_Commande.Name = "U_Commande"
        Me.U_Commande.Size = New System.Drawing.Size(100, 195)
        Me.U_Commande.TabIndex = 1
        '
        'FListeRapport
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(1200, 655)
        Me.Controls.Add(Me.U_Commande)
        Me.Controls.Add(Me.P_Commande1)
        Me.Controls.Add(Me.P_Labels)
        Me.Controls.Add(Me.V_Fond)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Name = "FListeRapport"
        Me.Text = "Listes des motifs des fautes"
        Me.P_Commande1.ResumeLayout(False)
        Me.P_Labels.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents V_Fond As Label
    Private WithEvents P_Commande1 As Panel
    Private WithEvents B_Quitter As Button
    Private WithEvents V_ScrollBar As VScrollBar
    Private WithEvents P_Labels As Panel
    Private WithEvents B_Valider As Button
    Private WithEvents U_Commande As UCommande
    Private WithEvents U_Anomalies As UButtons
End Class

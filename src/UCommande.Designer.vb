<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UCommande
    Inherits System.Windows.Forms.UserControl

    'UserControl remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(disposing As Boolean)
        Try
            If disposing Then
                If AToolTip IsNot Nothing Then
                    AToolTip.Dispose()
                    AToolTip = Nothing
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
        Me.components = New System.ComponentModel.Container()
        Me.V_Horloge = New System.Windows.Forms.Label()
        Me.V_Horaire = New System.Windows.Forms.Timer(Me.components)
        Me.B_Règlement = New System.Windows.Forms.Button()
        Me.B_Feuille = New System.Windows.Forms.Button()
        Me.V_FondGris = New ElvaNor.UChoix()
        Me.V_Bulles = New ElvaNor.UChoix()
        Me.SuspendLayout()
        '
        'V_Horloge
        '
        Me.V_Horloge.BackColor = System.Drawing.Color.Azure
        Me.V_Horloge.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.V_Horloge.ForeColor = System.Drawing.SystemColors.InfoText
        Me.V_Horloge.Location = New System.Drawing.Point(0, 0)
        Me.V_Horloge.Name = "V_Horloge"
        Me.V_Horloge.Size = New System.Drawing.Size(100, 48)
        Me.V_Horloge.TabIndex = 4
        Me.V_Horloge.Text = "vendredi 01/01/2021 01:01:01"
        Me.V_Horloge.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'V_Horaire
        '
        '
        'B_Règlement
        '
        Me.B_Règlement.Location = New System.Drawing.Point(0, 150)
        Me.B_Règlement.Name = "B_Règlement"
        Me.B_Règlement.Size = New System.Drawing.Size(100, 40)
        Me.B_Règlement.TabIndex = 0
        Me.B_Règlement.Text = "Règlement U11 / U9"
        '
        'B_Feuille
        '
        Me.B_Feuille.Location = New System.Drawing.Point(0, 100)
        Me.B_Feuille.Name = "B_Feuille"
        Me.B_Feuille.Size = New System.Drawing.Size(100, 40)
        Me.B_Feuille.TabIndex = 1
        Me.B_Feuille.Text = "Feuille vierge U11 / U9"
        '
        'V_FondGris
        '
        Me.V_FondGris.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.V_FondGris.Location = New System.Drawing.Point(0, 55)
        Me.V_FondGris.Name = "V_FondGris"
        Me.V_FondGris.Size = New System.Drawing.Size(100, 17)
        Me.V_FondGris.TabIndex = 3
        Me.V_FondGris.TabStop = False
        Me.V_FondGris.ValeurTexte = "Fond gris"
        Me.V_FondGris.ValeurType = True
        '
        'V_Bulles
        '
        Me.V_Bulles.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.V_Bulles.Location = New System.Drawing.Point(0, 75)
        Me.V_Bulles.Name = "V_Bulles"
        Me.V_Bulles.Size = New System.Drawing.Size(100, 17)
        Me.V_Bulles.TabIndex = 2
        Me.V_Bulles.TabStop = False
        Me.V_Bulles.ValeurTexte = "Info-bulles"
        '
        'UCommande
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.Controls.Add(Me.B_Règlement)
        Me.Controls.Add(Me.B_Feuille)
        Me.Controls.Add(Me.V_Horloge)
        Me.Controls.Add(Me.V_FondGris)
        Me.Controls.Add(Me.V_Bulles)
        Me.Font = New System.Drawing.Font("Arial", 9.75!)
        Me.Name = "UCommande"
        Me.Size = New System.Drawing.Size(150, 300)
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents V_Horloge As Label
    Private WithEvents V_Horaire As Timer
    Private WithEvents B_Règlement As Button
    Private WithEvents B_Feuille As Button
    Private WithEvents V_FondGris As UChoix
    Private WithEvents V_Bulles As UChoix
End Class

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class UDate
    Inherits System.Windows.Forms.UserControl

    'Contrôle substituant Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing Then
                If AToolTip IsNot Nothing Then
                    AToolTip.Dispose()
                    AToolTip = Nothing
                End If
                If APen1 IsNot Nothing Then APen1.Dispose()
                If APen2 IsNot Nothing Then APen2.Dispose()
                If components IsNot Nothing Then components.Dispose()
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
        V_Date = New System.Windows.Forms.DateTimePicker()
        V_Cadre = New System.Windows.Forms.Label()
        U_Texte = New ElvaNor.UTexte()
        B_Raz = New System.Windows.Forms.PictureBox()
        CType(B_Raz, System.ComponentModel.ISupportInitialize).BeginInit()
        SuspendLayout()
        ' 
        ' V_Date
        ' 
        V_Date.CustomFormat = "dd/MM/yyyy"
        V_Date.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        V_Date.Location = New System.Drawing.Point(10, 25)
        V_Date.Name = "V_Date"
        V_Date.Size = New System.Drawing.Size(105, 26)
        V_Date.TabIndex = 1
        V_Date.TabStop = False
        ' 
        ' V_Cadre
        ' 
        V_Cadre.AutoSize = True
        V_Cadre.Location = New System.Drawing.Point(5, 0)
        V_Cadre.Name = "V_Cadre"
        V_Cadre.Size = New System.Drawing.Size(0, 19)
        V_Cadre.TabIndex = 2
        ' 
        ' U_Texte
        ' 
        U_Texte.Font = New System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        U_Texte.Location = New System.Drawing.Point(10, 25)
        U_Texte.Name = "U_Texte"
        U_Texte.Size = New System.Drawing.Size(72, 22)
        U_Texte.TabIndex = 0
        U_Texte.ValeurASCII = ModEnumération.EASCII.FormatDate
        ' 
        ' B_Raz
        ' 
        B_Raz.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        B_Raz.Image = My.Resources.Resources.B_Raz
        B_Raz.Location = New System.Drawing.Point(115, 25)
        B_Raz.Name = "B_Raz"
        B_Raz.Size = New System.Drawing.Size(26, 26)
        B_Raz.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        B_Raz.TabIndex = 7
        B_Raz.TabStop = False
        B_Raz.Visible = False
        ' 
        ' UDate
        ' 
        AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Controls.Add(B_Raz)
        Controls.Add(U_Texte)
        Controls.Add(V_Date)
        Controls.Add(V_Cadre)
        Font = New System.Drawing.Font("Arial", 9.75F, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CByte(0))
        Name = "UDate"
        CType(B_Raz, System.ComponentModel.ISupportInitialize).EndInit()
        ResumeLayout(False)
        PerformLayout()
    End Sub

    Private WithEvents U_Texte As UTexte
    Private WithEvents V_Date As System.Windows.Forms.DateTimePicker
    Private WithEvents V_Cadre As System.Windows.Forms.Label
    Private WithEvents B_Raz As System.Windows.Forms.PictureBox

End Class

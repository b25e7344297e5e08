' Shows a warning dialog. ShowDialog supplies the message, its alignment and whether a validate
' button appears, and Load applies them.
Option Strict On
Option Explicit On 
Option Infer Off

Imports System.Windows.Forms

Friend Class FAvertissement

    Private AValider As Boolean
    Private AMotif As String
    Private ATextAlign As HorizontalAlignment
    Private ADimension As ClsFormTaille

    '********************************************************************************************
    Public Overloads Function ShowDialog(vValider As Boolean, vMotif As String, vTextAlign As HorizontalAlignment) As DialogResult
        AValider = vValider
        AMotif = vMotif
        ATextAlign = vTextAlign
        ADimension = New ClsFormTaille(Me)
        ' The fields above must be set before this call, because Me_Load reads them and calls
        ' ADimension.SetFlag.
        Return ADimension.ShowDialog(Me, V_Fond, Nothing, B_Quitter, ModBounds.EFormatSize.Libre, Nothing)
    End Function

    Private Sub Me_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        With L_Texte
            .Text = AMotif
            .TextAlign = ATextAlign
        End With
        ' The validate button appears only when the caller passed vValider as True.
        B_Valider.Visible = AValider
        ADimension.SetFlag()
    End Sub

End Class

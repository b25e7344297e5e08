''' <summary>
''' Framed multi-line box for a free-text reason: reserves, claims, incidents and foul reports.
''' It hosts one UTexte set to several lines and relays its value, its change test and its event.
''' Line breaks stay SCRLF here; ClsFeuille turns them into "~" and back when it saves and loads.
''' </summary>
Friend Class UMotif

#Region "Div Properties"

    ''' <summary>
    ''' AHauteur is the height the caller asked for. The UTexte grows by whole lines, so the control
    ''' takes the height of the last line that fits: 325 gives 18 lines and stays 325, 385 gives 21
    ''' lines and 373.
    ''' </summary>
    Private AHauteur As Integer
    ''' <summary>
    ''' AFlag guards against re-entry, because assigning Height raises Resize again.
    ''' </summary>
    Private AFlag As Boolean = True

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If AFlag Then
            AHauteur = Height
            SP_Taille()
        End If
    End Sub

    ''' <summary>
    ''' The UTexte takes the full width. Its height at three lines is the base, and each further
    ''' line adds 16 px, as UTexte lays it out.
    ''' </summary>
    Private Sub SP_Taille()
        AFlag = False
        SuspendLayout()

        With U_Texte
            .Location = Point.Empty
            .Width = Width
            .ValeurLigne = 3
            .ValeurLigne = 3 + Math.Max(0, (AHauteur - .Height) \ 16)
            Height = .Height
        End With

        ResumeLayout()
        AFlag = True
    End Sub
#End Region

#Region "Events"

    Public Event ChangeTexte()

    Private Sub U_Texte_ChangeTexte() Handles U_Texte.ChangeTexte
        RaiseEvent ChangeTexte()
    End Sub
#End Region

#Region "Public Properties"

    <ComponentModel.DefaultValue("")>
    Public Property ValeurCadre As String
        Get
            Return U_Texte.ValeurCadre
        End Get
        Set(vCadre As String)
            U_Texte.ValeurCadre = vCadre
            ' The frame changes the height of the UTexte, so the lines are counted again.
            SP_Taille()
        End Set
    End Property

    ''' <summary>
    ''' Setting gives the original text, which Modifier compares against. Reading gives the
    ''' current text, trimmed.
    ''' </summary>
    <ComponentModel.Browsable(False)>
    <ComponentModel.DesignerSerializationVisibility(ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Valeur As String
        Get
            Return U_Texte.Get_Texte
        End Get
        Set(vValeur As String)
            U_Texte.Texte_Initialisation = vValeur
        End Set
    End Property

    Public Function Modifier() As Boolean
        Return U_Texte.Modifier()
    End Function

    ''' <summary>
    ''' vModifier is OR-accumulated across several fields, and the box is coloured as UTexte does.
    ''' </summary>
    Public Sub Modifier(ByRef vModifier As Boolean)
        U_Texte.Modifier(vModifier)
    End Sub
#End Region

End Class

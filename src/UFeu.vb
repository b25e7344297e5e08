''' <summary>
''' A blinking light made of three stacked images, switched by a timer that starts in the
''' constructor. Tick one shows I_Feux_1 for 400 ms, tick two shows I_Feux_2 for 1000 ms, and the
''' next tick resets the counter and shows I_Feux_0, still at 1000 ms. The Resize handler always
''' snaps the control to I_Feux_0's size.
''' </summary>
Friend Class UFeu

#Region "Variables privées"

    Private ACompteur As Integer
    Private AFlag As Boolean

#End Region

#Region "Constructeurs"

    Public Sub New()
        InitializeComponent()

        ACompteur = 0
        T_Tempo.Start()

        AFlag = True
    End Sub

#End Region

#Region "Evènement du composant"

    ' Resize
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        If AFlag Then
            AFlag = False
            Size = I_Feux_0.Size
            AFlag = True
        End If
    End Sub

    ' Tick
    Private Sub Tempo_Tick(sender As Object, e As EventArgs) Handles T_Tempo.Tick

        ACompteur += 1
        Select Case ACompteur
            Case 1
                T_Tempo.Interval = 400          ' Cycle court
                I_Feux_1.BringToFront()

            Case 2
                T_Tempo.Interval = 1000         ' Cycle long
                I_Feux_2.BringToFront()

            Case Else
                ACompteur = 0
                I_Feux_0.BringToFront()
        End Select

    End Sub

#End Region

End Class

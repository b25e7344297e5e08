' Declares two public enumerations in declaration order: EAffichage has four members numbered 0 to
' 3, and EGrille has five members numbered 0 to 4.
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.ApplicationServices

Module ModEcran
#Region "Grille"

    Public Enum EAffichage
        Début
        Fin
        SélectionDébut
        SélectionFin
    End Enum

    Public Enum EGrille
        Normal
        Sélect
        NormalSélect
        MultiSelect
        Saisie
    End Enum

#End Region

End Module

' Defines the enumerations shared across the program (licensees, fouls, periods, teams, page
' layout, print operations, fonts) and four lookup tables built on ClsEnumération that attach
' short codes, labels or printing fonts to enum values. Each table registers its entries through
' Add inside its constructor, so a table is complete as soon as it exists. ClsELicencié also
' groups licensee codes into fixed lists by team, role and signature slot. ClsEFonts pairs each
' EFonts value with a Font and a separate line height, which callers read back through its Font
' and FontHeight functions.
Imports System.Drawing

Module ModEnumération
    ''' <summary>
    ''' These are module fields, so each table is built once, when the module is first used, and the
    ''' same instance serves every caller; building CEFonts creates all 48 Font objects at that
    ''' point.
    ''' </summary>
    Public CELicencié As New ClsELicencié
    Public CEFautes As New ClsEFaute
    Public CERéparation As New ClsERéparation
    Public CEFonts As New ClsEFonts

    Enum ECadre
        Sans
        Vertical
        Vertical05
        Tout
        Tout05
    End Enum

    Enum EEvèmement
        Tous
        EnJeu
        Faute
        Point1
        Point2
        TempsMort
        Période
        Possession
        Incident
        Réclamation
        Réserve
    End Enum

    Enum ERapport
        Sans
        Avec
    End Enum

    Enum EFormats
        Catégorie
        Sexe
        Style
        Période
    End Enum

    ''' <summary>
    ''' The values are powers of two, so options combine with Or even though the enum has no Flags
    ''' attribute; for example Landscape Or Numéro gives 65. Each header, footer, number, day and
    ''' time option has a separate "Jamais" bit, so asking for a feature and refusing it are two
    ''' distinct states, and Normal (0) sets neither.
    ''' </summary>
    Enum EFormatPage
        Normal = 0
        Landscape = 1
        Simplex = 2
        Entête = 4
        EntêteJamais = 8
        Pied = 16
        PiedJamais = 32
        Numéro = 64
        NuméroJamais = 128
        Jour = 256
        JourJamais = 512
        Heure = 1024
        HeureJamais = 2048
        Logo3x3 = 4096
    End Enum

    Enum EImprime
        Position
        Bottom
        Interligne
        Ligne
        Cadre
        Horizontale
        Verticale
        LineHorizontale
        LineVerticale
        LineCroix
        TexteVerticale
        Image
        BitMap
        Graphique
        Dessin
    End Enum

    Enum EAnomalie
        Réserves
        Réclamations
        Incidents
        Forfait
    End Enum

    Enum EForfait
        Sans
        Déplacée
        Arrivée
        Refus
        Empêche
    End Enum

    Enum ESexe
        Mixte
        Masculin
        Féminin
    End Enum

    Enum ETexteFautes
        _0
        _1
    End Enum

    Enum EDéfaut
        Sans
        A
        B
    End Enum

    Enum ECatégorie
        Tous
        U11
        U9
    End Enum

    Enum ELogo
        E_Logo_JALMELIA
        E_Logo_Crédit_Mutuel
        E_Logo_Décathlon
        E_Logo_FFBB_78
        E_Logo_Esprit_Sportif_Partagé
        E_Logo_Ministere
        E_Logo_Conseil_Départemental
        E_Logo_Minibasket
    End Enum

    Enum ELogoSens
        Horizontal
        Vertical
    End Enum

    Enum ELogoTransparent
        Non
        Oui
    End Enum

    ''' <summary>
    ''' Player fouls take values 0 to 4 and bench or coach fouls take 5 to 8. EFautes_Entraineur
    ''' reuses exactly those last four numbers.
    ''' </summary>
    Enum EFaute
        Personnelle
        Antisportive
        Technique_Joueur
        Disqualifiante_Joueur
        Bagarre_Joueur
        Technique_Banc
        Technique_Coach
        Disqualifiante_Coach
        Bagarre_Coach
    End Enum

    ''' <summary>
    ''' Each member equals its EFaute counterpart (5 to 8), so converting between the two enums
    ''' keeps the number unchanged.
    ''' </summary>
    Enum EFautes_Entraineur
        Technique_Banc = EFaute.Technique_Banc
        Technique_Coach = EFaute.Technique_Coach
        Disqualifiante_Coach = EFaute.Disqualifiante_Coach
        Bagarre_Coach = EFaute.Bagarre_Coach
    End Enum

    ''' <summary>
    ''' Sans is 0, G1_1 to G1_6 run from 1 to 6 and G2_1 to G2_6 from 7 to 12, so the group can be
    ''' read from the value range.
    ''' </summary>
    Enum EFauteClasse
        Sans
        G1_1
        G1_2
        G1_3
        G1_4
        G1_5
        G1_6
        G2_1
        G2_2
        G2_3
        G2_4
        G2_5
        G2_6
    End Enum

    Enum ERéparation
        LF_Aucun
        LF_1
        LF_2
        Compensé
        LF_F
        LF_2F
        LF_1_2
    End Enum

    ''' <summary>
    ''' MiTemps takes value 5, between Période4 (4) and Période5 (6), so comparing values follows
    ''' the playing order from Avant (0) to Après (10).
    ''' </summary>
    Enum EPériode
        Avant
        Période1
        Période2
        Période3
        Période4
        MiTemps
        Période5
        Période6
        Période7
        Période8
        Après
    End Enum

    ''' <summary>
    ''' A is 0 and B is 1, which match the indexes of the two-element arrays ACodeJoueurs and
    ''' ACodeEntraineurs.
    ''' </summary>
    Enum EEquipe
        A
        B
    End Enum

    Enum EPhase
        Avant
        Pendant
    End Enum

    Enum EEnJeu
        Sans
        Avant
        Pendant
        Modifié
    End Enum

    ''' <summary>
    ''' Single bits mark each team and each coach; the composites are their unions: Equipe_AB is 3,
    ''' Entraineur_AB is 12, Masque_A is 5, Masque_B is 10, and OK is 15, when all four bits are
    ''' set.
    ''' </summary>
    <Flags>
    Enum EDébut
        Sans = 0
        EquipeA = 1
        EquipeB = 2
        EntraineurA = 4
        EntraineurB = 8
        Equipe_AB = EquipeA Or EquipeB
        Entraineur_AB = EntraineurA Or EntraineurB
        Masque_A = EquipeA Or EntraineurA
        Masque_B = EquipeB Or EntraineurB
        OK = Equipe_AB Or Entraineur_AB
    End Enum

    Enum EOrigine
        Principale
        Rencontre
        Feuille
        Réglement
    End Enum

    ''' <summary>
    ''' Each explicit value equals the code of the character written in its comment, so the players,
    ''' coaches and officials of each side occupy separate ranges of character codes.
    ''' </summary>
    Enum ELicencié
        Sans = 0
        JoueurA1 = 32 ' Asc(" ")
        JoueurA2 = 33 ' Asc("!")
        JoueurA3 = 34 ' Asc(""")
        JoueurA4 = 35 ' Asc("#")
        JoueurA5 = 36 ' Asc("$")
        JoueurA6 = 37 ' Asc("%")
        JoueurA7 = 38 ' Asc("&")
        JoueurA8 = 39 ' Asc("'")
        JoueurA9 = 40 ' Asc("(")
        JoueurA10 = 41 ' Asc(")")
        EntraineurA = 65 ' Asc("A")
        ''' <summary>
        ''' Takes the next value after EntraineurA, that is 66.
        ''' </summary>
        EntraineurAdjointA
        JoueurB1 = 48 ' Asc("0")
        JoueurB2 = 49 ' Asc("1")
        JoueurB3 = 50 ' Asc("2")
        JoueurB4 = 51 ' Asc("3")
        JoueurB5 = 52 ' Asc("4")
        JoueurB6 = 53 ' Asc("5")
        JoueurB7 = 54 ' Asc("6")
        JoueurB8 = 55 ' Asc("7")
        JoueurB9 = 56 ' Asc("8")
        JoueurB10 = 57 ' Asc("9")
        EntraineurB = 81 ' Asc("Q")
        ''' <summary>
        ''' Takes the next value after EntraineurB, that is 82.
        ''' </summary>
        EntraineurAdjointB
        Arbitre_1 = 97 ' Asc("a")
        ''' <summary>
        ''' Arbitre_2 through Délégué_de_club count up from 97, giving 98, 99, 100 and 101.
        ''' </summary>
        Arbitre_2 ' Asc("b")
        Marqueur ' Asc("c")
        Chronométreur ' Asc("d")
        Délégué_de_club ' Asc("e")
    End Enum

    Enum EFonctions
        Sans
        Joueur
        Entraineur
        Officiel
    End Enum

    Enum ECouleurDébut
        Correct
        Possible_DarkOrange
        Possible_Gold
        Imposé_Yellow
        ImpossibleSuivant_Orange
        Impossible_OrangeRed
        Interdit_Chocolate
    End Enum

    ''' <summary>
    ''' Values are zero or negative. From Height10 on, the value no longer equals minus the number
    ''' in the name: Height10 is -6 and Height15 is -11.
    ''' </summary>
    Enum EDelta
        Height0 = 0
        Height2 = -2
        Height3 = -3
        Height4 = -4
        Height5 = -5
        Height10 = -6
        Height11 = -7
        Height12 = -8
        Height13 = -9
        Height14 = -10
        Height15 = -11
    End Enum

    ''' <summary>
    ''' All three are negative, so none of them can match a position that is zero or positive.
    ''' </summary>
    Enum EPosition
        sans_modif = -1
        Suite = -2
        Fin = -3
    End Enum

    Enum EFond
        GrisClair
        GrisFoncé
        Sans
    End Enum

    Enum EASCII
        Tous
        AlphaMaj
        AlphaNum
        AlphaNumMaj
        PlusMoins
        Numérique
        Monétaire
        Décimal
        Hexa
        Km
        Majuscule
        Minuscule
        FormatDate
        FormatHeure
        Fixe
        AlphaNomJeune
    End Enum

    ''' <summary>
    ''' ClsEFonts registers a font for every one of these 48 values.
    ''' </summary>
    Enum EFonts
        Font05
        Font06
        Font07
        Font07E
        Font08P
        Font08E
        Font08
        Font08B
        Font09
        Font09B
        Font09E
        Font10
        Font10B
        Font10BS
        Font10E
        Font10EB
        Font10EBS
        Font10EI
        Font11
        Font11B
        Font11BS
        Font11I
        Font11E
        Font11EB
        Font12
        Font12B
        Font12BS
        Font12BI
        Font14
        Font14B
        Font16
        Font16B
        Font17
        Font18
        Font18B
        Font20I
        Font24
        Font24B
        Font28
        Font28I
        Font28B
        Font28BI
        Font34
        Font34B
        Font34BI
        Font36
        Font36B
        Font36BI

    End Enum

    ''' <summary>
    ''' Maps licensee codes to display texts and keeps the fixed groupings of codes used for
    ''' players, coaches, officials and signatures.
    ''' </summary>
    NotInheritable Class ClsELicencié
        Inherits ClsEnumération(Of ELicencié)

        ''' <summary>
        ''' Two lists: index 0 holds JoueurA1 to JoueurA10 and index 1 holds JoueurB1 to JoueurB10,
        ''' so it can be indexed by EEquipe.
        ''' </summary>
        Public ACodeJoueurs() As List(Of ELicencié)
        ''' <summary>
        ''' Index 0 holds EntraineurA and EntraineurAdjointA, index 1 the same pair for team B.
        ''' </summary>
        Public ACodeEntraineurs() As List(Of ELicencié)
        ''' <summary>
        ''' Holds the two referees, the marqueur, the chronométreur and the délégué de club.
        ''' </summary>
        Public ACodeOfficiels As List(Of ELicencié)
        ''' <summary>
        ''' Holds the same officials as ACodeOfficiels except Délégué_de_club.
        ''' </summary>
        Public ACodeSignatures As List(Of ELicencié)
        ''' <summary>
        ''' Holds the same four codes as ACodeSignatures, ordered Marqueur, Chronométreur,
        ''' Arbitre_2, Arbitre_1.
        ''' </summary>
        Public ACodeSignaturesRecto As List(Of ELicencié)
        ''' <summary>
        ''' Holds both referees and the two head coaches; the assistant coaches are left out.
        ''' </summary>
        Public ACodeSignaturesVerso As List(Of ELicencié)

        Public Sub New()
            ' JoueurA1 goes to the base constructor; Sans is never registered, so only the 29
            ' other values get texts.
            MyBase.New(ELicencié.JoueurA1)
            Add(ELicencié.JoueurA1, "A1")
            Add(ELicencié.JoueurA2, "A2")
            Add(ELicencié.JoueurA3, "A3")
            Add(ELicencié.JoueurA4, "A4")
            Add(ELicencié.JoueurA5, "A5")
            Add(ELicencié.JoueurA6, "A6")
            Add(ELicencié.JoueurA7, "A7")
            Add(ELicencié.JoueurA8, "A8")
            Add(ELicencié.JoueurA9, "A9")
            Add(ELicencié.JoueurA10, "A10")
            Add(ELicencié.JoueurB1, "B1")
            Add(ELicencié.JoueurB2, "B2")
            Add(ELicencié.JoueurB3, "B3")
            Add(ELicencié.JoueurB4, "B4")
            Add(ELicencié.JoueurB5, "B5")
            Add(ELicencié.JoueurB6, "B6")
            Add(ELicencié.JoueurB7, "B7")
            Add(ELicencié.JoueurB8, "B8")
            Add(ELicencié.JoueurB9, "B9")
            Add(ELicencié.JoueurB10, "B10")
            ' Both head coaches share the short text "Entraineur", so only the second text tells
            ' team A from team B; the assistant coaches follow the same pattern.
            Add(ELicencié.EntraineurA, "Entraineur", "Entraineur A")
            Add(ELicencié.EntraineurAdjointA, "Entraineur Adjoint", "Entraineur Adjoint A")
            Add(ELicencié.EntraineurB, "Entraineur", "Entraineur B")
            Add(ELicencié.EntraineurAdjointB, "Entraineur Adjoint", "Entraineur Adjoint B")
            ' Officials take a third text, a sentence form with its article.
            Add(ELicencié.Arbitre_1, "1er Arbitre", "1er Arbitre", "Le 1er Arbitre")
            Add(ELicencié.Arbitre_2, "2ème Arbitre", "2ème Arbitre", "Le 2ème arbitre")
            Add(ELicencié.Marqueur, "Marqueur", "Marqueur", "Le marqueur")
            Add(ELicencié.Chronométreur, "Chronométreur", "Chronomét...", "Le chronomètreur")
            Add(ELicencié.Délégué_de_club, "Délégué de club", "Délégué", "Le délégué de club")

            ' Code des joueurs, équipe A et B
            ACodeJoueurs = {New List(Of ELicencié) From {
                                                    ELicencié.JoueurA1, ELicencié.JoueurA2, ELicencié.JoueurA3,
                                                    ELicencié.JoueurA4, ELicencié.JoueurA5, ELicencié.JoueurA6,
                                                    ELicencié.JoueurA7, ELicencié.JoueurA8, ELicencié.JoueurA9,
                                                    ELicencié.JoueurA10},
                            New List(Of ELicencié) From {
                                                    ELicencié.JoueurB1, ELicencié.JoueurB2, ELicencié.JoueurB3,
                                                    ELicencié.JoueurB4, ELicencié.JoueurB5, ELicencié.JoueurB6,
                                                    ELicencié.JoueurB7, ELicencié.JoueurB8, ELicencié.JoueurB9,
                                                    ELicencié.JoueurB10}
                                        }

            ' Code des entraineurs, équipe A et B
            ACodeEntraineurs = {New List(Of ELicencié) From {ELicencié.EntraineurA, ELicencié.EntraineurAdjointA},
                                New List(Of ELicencié) From {ELicencié.EntraineurB, ELicencié.EntraineurAdjointB}
                               }

            ' Code des officiels
            ACodeOfficiels = New List(Of ELicencié) From {
                                                             ELicencié.Arbitre_1, ELicencié.Arbitre_2,
                                                             ELicencié.Marqueur, ELicencié.Chronométreur,
                                                             ELicencié.Délégué_de_club
                                                        }

            ' Code pour les signatures
            ACodeSignatures = New List(Of ELicencié) From {
                                                             ELicencié.Arbitre_1, ELicencié.Arbitre_2,
                                                             ELicencié.Marqueur, ELicencié.Chronométreur
                                                          }

            ' Code pour les signatures au recto
            ACodeSignaturesRecto = New List(Of ELicencié) From {
                                                                ELicencié.Marqueur, ELicencié.Chronométreur,
                                                                ELicencié.Arbitre_2, ELicencié.Arbitre_1
                                                               }

            ' Code pour les signatures Entraineur et Arbitre verso
            ACodeSignaturesVerso = New List(Of ELicencié) From {
                                                                ELicencié.Arbitre_1, ELicencié.Arbitre_2,
                                                                ELicencié.EntraineurA, ELicencié.EntraineurB
                                                               }
        End Sub


    End Class

    ''' <summary>
    ''' Gives each foul type a one-letter code, a second code and a label; all nine EFaute values
    ''' are registered.
    ''' </summary>
    Public NotInheritable Class ClsEFaute
        Inherits ClsEnumération(Of EFaute)

        Public Sub New()
            MyBase.New(EFaute.Personnelle)
            ' Personnelle, Antisportive and Technique_Banc have an empty second code, while the
            ' others repeat a letter there.
            Add(EFaute.Personnelle, "P", String.Empty, "Personnelle")
            Add(EFaute.Antisportive, "U", String.Empty, "Antisportive")
            Add(EFaute.Technique_Joueur, "T", "T", "Technique")
            Add(EFaute.Disqualifiante_Joueur, "D", "D", "Disqualifiante")
            ' Player and coach versions share the letters "D" and "F", so a letter alone does not
            ' identify the EFaute value. Fights carry "D" as their second code, so they show the
            ' same second code as a plain disqualifying foul.
            Add(EFaute.Bagarre_Joueur, "F", "D", "Disqualifiante pour bagarre")
            Add(EFaute.Technique_Banc, "B", String.Empty, "Technique")
            Add(EFaute.Technique_Coach, "C", "C", "Technique")
            Add(EFaute.Disqualifiante_Coach, "D", "D", "Disqualifiante")
            Add(EFaute.Bagarre_Coach, "F", "D", "Disqualifiante pour bagarre")
        End Sub
    End Class

    ''' <summary>
    ''' Maps every ERéparation value to a short code.
    ''' </summary>
    NotInheritable Class ClsERéparation
        Inherits ClsEnumération(Of ERéparation)

        Public Sub New()
            MyBase.New(ERéparation.LF_Aucun)
            ' LF_Aucun maps to an empty string, so the no-penalty case produces no text.
            Add(ERéparation.LF_Aucun, String.Empty)
            Add(ERéparation.LF_1, "1")
            Add(ERéparation.LF_2, "2")
            Add(ERéparation.Compensé, "C")
            Add(ERéparation.LF_F, "F")
            Add(ERéparation.LF_2F, "2F")
            Add(ERéparation.LF_1_2, "12")
        End Sub
    End Class

    ''' <summary>
    ''' Holds one Arial-family font per EFonts value with a fixed line height; the height is given
    ''' by hand, not measured from the font.
    ''' </summary>
    NotInheritable Class ClsEFonts
        Inherits ClsEnumération(Of EFonts)

        ''' <summary>
        ''' Wraps one Font with its line height so both can be stored as a single table entry.
        ''' </summary>
        Private Class ClsImprimeFont
            Implements IDisposable

            Public AFont As Font
            ''' <summary>
            ''' ReadOnly and set only by the constructor, so the height of an entry cannot change
            ''' after creation.
            ''' </summary>
            Public ReadOnly AFontHeight As Integer

            Sub New(ByVal emSize As Single, ByVal vHeight As Integer, Optional vFontStyle As FontStyle = FontStyle.Regular)
                ' The font family is taken from ModTables.CArial; the style defaults to Regular
                ' when the caller passes none.
                AFont = New Font(ModTables.CArial, emSize, vFontStyle)
                AFontHeight = vHeight
            End Sub

            ''' <summary>
            ''' Disposing releases the wrapped Font; the height stays available.
            ''' </summary>
            Public Sub Dispose() Implements IDisposable.Dispose
                Dispose(True)
                GC.SuppressFinalize(Me)
            End Sub

            ''' <summary>
            ''' The Font is disposed and cleared only when called with True; the Nothing check lets
            ''' a second call do no harm.
            ''' </summary>
            Protected Overridable Sub Dispose(disposing As Boolean)
                If disposing AndAlso AFont IsNot Nothing Then
                    AFont.Dispose()
                    AFont = Nothing
                End If
            End Sub
        End Class

        ''' <summary>
        ''' Reads the entry stored for vEFont through EObject and assigns it to a ClsImprimeFont
        ''' variable before returning its Font, so the stored object must be a ClsImprimeFont. After
        ''' that entry is disposed this returns Nothing.
        ''' </summary>
        Function Font(vEFont As EFonts) As Font
            Dim AImprimeFont As ClsImprimeFont
            AImprimeFont = EObject(vEFont)
            Return AImprimeFont.AFont
        End Function

        ''' <summary>
        ''' Works like Font but returns the stored line height, which callers can use to step
        ''' between printed lines.
        ''' </summary>
        Function FontHeight(vEFont As EFonts) As Integer
            Dim AImprimeFont As ClsImprimeFont
            AImprimeFont = EObject(vEFont)
            Return AImprimeFont.AFontHeight
        End Function

        Public Sub New()
            ' Font10 goes to the base constructor; each Add passes the font wrapper and an empty
            ' text.
            MyBase.New(EFonts.Font10)
            Add(EFonts.Font05, New ClsImprimeFont(5.25F, 13), String.Empty)
            Add(EFonts.Font06, New ClsImprimeFont(6.0F, 13), String.Empty)
            Add(EFonts.Font07, New ClsImprimeFont(7.0F, 13), String.Empty)
            Add(EFonts.Font07E, New ClsImprimeFont(7.0F, 11), String.Empty)
            Add(EFonts.Font08P, New ClsImprimeFont(8.0F, 13), String.Empty)
            ' The E variants do not follow plain size order: Font08E is 7.75 with height 16, while
            ' Font08P is 8.0 with height 13.
            Add(EFonts.Font08E, New ClsImprimeFont(7.75F, 16), String.Empty)
            Add(EFonts.Font08, New ClsImprimeFont(8.25F, 16), String.Empty)
            Add(EFonts.Font08B, New ClsImprimeFont(8.25F, 16, FontStyle.Bold), String.Empty)
            Add(EFonts.Font09, New ClsImprimeFont(9.0F, 18), String.Empty)
            Add(EFonts.Font09B, New ClsImprimeFont(9.0F, 18, FontStyle.Bold), String.Empty)
            Add(EFonts.Font09E, New ClsImprimeFont(8.65F, 16), String.Empty)
            Add(EFonts.Font10, New ClsImprimeFont(9.75F, 21), String.Empty)
            Add(EFonts.Font10B, New ClsImprimeFont(9.75F, 21, FontStyle.Bold), String.Empty)
            Add(EFonts.Font10BS, New ClsImprimeFont(9.75F, 21, FontStyle.Bold Or FontStyle.Underline), String.Empty)
            ' Font10E pairs a larger emSize with a smaller line height than Font10: 10.75 with 17
            ' against 9.75 with 21.
            Add(EFonts.Font10E, New ClsImprimeFont(10.75F, 17), String.Empty)
            Add(EFonts.Font10EB, New ClsImprimeFont(10.75F, 17, FontStyle.Bold), String.Empty)
            Add(EFonts.Font10EBS, New ClsImprimeFont(10.75F, 17, FontStyle.Bold Or FontStyle.Underline), String.Empty)
            Add(EFonts.Font10EI, New ClsImprimeFont(10.75F, 17, FontStyle.Italic), String.Empty)
            Add(EFonts.Font11, New ClsImprimeFont(11.25F, 22), String.Empty)
            Add(EFonts.Font11B, New ClsImprimeFont(11.25F, 22, FontStyle.Bold), String.Empty)
            Add(EFonts.Font11BS, New ClsImprimeFont(11.25F, 22, FontStyle.Bold Or FontStyle.Underline), String.Empty)
            Add(EFonts.Font11I, New ClsImprimeFont(11.25F, 22, FontStyle.Italic), String.Empty)
            Add(EFonts.Font11E, New ClsImprimeFont(11.25F, 17), String.Empty)
            Add(EFonts.Font11EB, New ClsImprimeFont(11.25F, 17, FontStyle.Bold), String.Empty)
            Add(EFonts.Font12, New ClsImprimeFont(12.0F, 22), String.Empty)
            Add(EFonts.Font12B, New ClsImprimeFont(12.0F, 22, FontStyle.Bold), String.Empty)
            Add(EFonts.Font12BS, New ClsImprimeFont(12.0F, 22, FontStyle.Bold Or FontStyle.Underline), String.Empty)
            Add(EFonts.Font12BI, New ClsImprimeFont(12.0F, 22, FontStyle.Bold Or FontStyle.Italic), String.Empty)
            Add(EFonts.Font14, New ClsImprimeFont(14.25F, 26), String.Empty)
            Add(EFonts.Font14B, New ClsImprimeFont(14.25F, 26, FontStyle.Bold), String.Empty)
            Add(EFonts.Font16, New ClsImprimeFont(15.75F, 28), String.Empty)
            Add(EFonts.Font16B, New ClsImprimeFont(15.75F, 28, FontStyle.Bold), String.Empty)
            Add(EFonts.Font17, New ClsImprimeFont(17.0F, 28), String.Empty)
            Add(EFonts.Font18, New ClsImprimeFont(18.0F, 32), String.Empty)
            Add(EFonts.Font18B, New ClsImprimeFont(18.0F, 32, FontStyle.Bold), String.Empty)
            Add(EFonts.Font20I, New ClsImprimeFont(20.0F, 32, FontStyle.Italic), String.Empty)
            Add(EFonts.Font24, New ClsImprimeFont(24.0F, 44), String.Empty)
            Add(EFonts.Font24B, New ClsImprimeFont(24.0F, 44, FontStyle.Bold), String.Empty)
            Add(EFonts.Font28, New ClsImprimeFont(27.75F, 49), String.Empty)
            Add(EFonts.Font28I, New ClsImprimeFont(27.75F, 49, FontStyle.Italic), String.Empty)
            Add(EFonts.Font28B, New ClsImprimeFont(27.75F, 49, FontStyle.Bold), String.Empty)
            Add(EFonts.Font28BI, New ClsImprimeFont(27.75F, 49, FontStyle.Bold Or FontStyle.Italic), String.Empty)
            Add(EFonts.Font34, New ClsImprimeFont(34.0F, 62), String.Empty)
            Add(EFonts.Font34B, New ClsImprimeFont(34.0F, 62, FontStyle.Bold), String.Empty)
            Add(EFonts.Font34BI, New ClsImprimeFont(34.0F, 62, FontStyle.Bold Or FontStyle.Italic), String.Empty)
            ' Font36 uses the same line height as Font34 (62) even though its emSize is larger,
            ' 36.0 against 34.0.
            Add(EFonts.Font36, New ClsImprimeFont(36.0F, 62), String.Empty)
            Add(EFonts.Font36B, New ClsImprimeFont(36.0F, 62, FontStyle.Bold), String.Empty)
            Add(EFonts.Font36BI, New ClsImprimeFont(36.0F, 62, FontStyle.Bold Or FontStyle.Italic), String.Empty)
        End Sub
    End Class

End Module

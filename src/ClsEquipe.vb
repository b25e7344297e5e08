''' <summary>
''' Keyed by team; the constructor seeds exactly the A and B entries, so lookups by either key
''' succeed right after construction, and a later Add with either key would throw on the duplicate.
''' </summary>
Friend Class ClsEquipes
  Inherits SortedList(Of ModEnumération.EEquipe, ClsEquipe)

  Sub New()
    MyBase.New(2)
    MyBase.Add(key:=ModEnumération.EEquipe.A, value:=New ClsEquipe(vEquipe:=ModEnumération.EEquipe.A))
    MyBase.Add(key:=ModEnumération.EEquipe.B, value:=New ClsEquipe(vEquipe:=ModEnumération.EEquipe.B))
  End Sub

End Class

''' <summary>
''' Holds the team's scoring entries (ClsMarque) as list items, alongside its club and its
''' per-period score table.
''' </summary>
Friend Class ClsEquipe
  Inherits System.Collections.Generic.List(Of ClsMarque)

  Public AEquipe As ModEnumération.EEquipe
  Public AClub As ClsClub
  Public AScores As ClsListeScore

  Sub New(vEquipe As ModEnumération.EEquipe)
    AEquipe = vEquipe
    AClub = New ClsClub(AEquipe)
    AScores = New ClsListeScore
  End Sub

  Sub New(vEquipe As ModEnumération.EEquipe, vTexte As String)
    AEquipe = vEquipe
    AClub = New ClsClub(vTexte)
    AScores = New ClsListeScore
  End Sub

End Class

Friend Class ClsClub

  Public AEntité As String
  Public AInformatique As String
  Public ACouleur As Integer

  Sub New(vEquipe As ModEnumération.EEquipe)
    AEntité = String.Empty
    AInformatique = String.Empty
    ' The colour is the team's enum value as an integer, and both text fields stay empty.
    ACouleur = CInt(vEquipe)
  End Sub

  Sub New(vTexte As String)
    ' The text is split on CSéparSynthèse: field 0 gives the entity, field 1 the informatique
    ' value with every CGroupement removed, and field 2 the colour as an integer.
    Dim vTable As New ClsTable(vTexte:=vTexte, vSéparateur:=CSéparSynthèse)
    AEntité = vTable.ItemTrim(vIndex:=0)
    AInformatique = vTable.ItemTrim(vIndex:=1).Replace(oldValue:=ModTables.CGroupement, newValue:=String.Empty)
    ACouleur = vTable.ItemInt(vIndex:=2)
    vTable = Nothing
  End Sub

  Sub New(vEntité As String, vInformatique As String, vCouleur As Integer)
    AEntité = vEntité
    AInformatique = vInformatique
    ACouleur = vCouleur
  End Sub

End Class

Friend Class ClsListeScore
  Inherits SortedList(Of ModEnumération.EPériode, ClsScore)

  Sub New()
    MyBase.New(11)
    ' Walks every integer from Avant to Après inclusive, so each period in that range gets its own
    ' zeroed ClsScore; the keys rise and never repeat, so Add cannot fail.
    For I As ModEnumération.EPériode = ModEnumération.EPériode.Avant To ModEnumération.EPériode.Après
      MyBase.Add(key:=I, value:=New ClsScore)
    Next I
  End Sub

End Class

Friend Class ClsScore

  Public APoint As Integer
  Public AFaute As Integer
  Public ATempsMort As Integer

  Sub New()
    APoint = 0
    AFaute = 0
    ATempsMort = 0
  End Sub

End Class

Friend Class ClsMarque

  Public APériode As ModEnumération.EPériode
  Public ALicencié As ClsLicencié
  Public APoints As Integer

  ''' <summary>
  ''' An entry for a period with no licencié and zero points.
  ''' </summary>
  Sub New(vPériode As ModEnumération.EPériode)
    APériode = vPériode
    ALicencié = Nothing
    APoints = 0
  End Sub

  Sub New(vPériode As ModEnumération.EPériode, vLicencié As ClsLicencié, vPoints As Integer)
    APériode = vPériode
    ALicencié = vLicencié
    APoints = vPoints
  End Sub

End Class

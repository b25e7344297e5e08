' Keeps four prepared copies of each logo bitmap in a three-level list indexed by rotation,
' transparency and logo position: the plain copy, a copy turned a quarter turn, a copy with white
' made transparent, and a copy with both changes. DessinLogos picks one copy from three enum
' values, and Dispose releases every copy.
Imports System.Drawing.Imaging
Friend Class ClsLogos
    Inherits List(Of List(Of List(Of Bitmap))) : Implements IDisposable
    Public Sub New(ParamArray vBitmap() As Bitmap)
        MyBase.New(2)
        Add(New List(Of List(Of Bitmap))) : Add(New List(Of List(Of Bitmap)))
        Item(0).Add(New List(Of Bitmap)(vBitmap.Length)) : Item(1).Add(New List(Of Bitmap)(vBitmap.Length))
        Item(0).Add(New List(Of Bitmap)(vBitmap.Length)) : Item(1).Add(New List(Of Bitmap)(vBitmap.Length))
        ' The caller's bitmaps are only read; each entry stored here is a new Bitmap that this
        ' list owns and later disposes.
        For Each Bmp As Bitmap In vBitmap
            Dim Bmp1 = New Bitmap(CType(Bmp, Image))
            Item(0).Item(0).Add(CType(Bmp1, Bitmap))
            Dim Bmp2 = New Bitmap(CType(Bmp, Image)) : Bmp2.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Item(1).Item(0).Add(CType(Bmp2, Bitmap))
            Dim Bmp3 = New Bitmap(CType(Bmp, Image)) : Bmp3.MakeTransparent(Color.White)
            Item(0).Item(1).Add(CType(Bmp3, Bitmap))
            Dim Bmp4 = New Bitmap(CType(Bmp, Image)) : Bmp4.MakeTransparent(Color.White) : Bmp4.RotateFlip(RotateFlipType.Rotate90FlipNone)
            Item(1).Item(1).Add(CType(Bmp4, Bitmap))
        Next
    End Sub
    Public Sub Dispose() _
        Implements IDisposable.Dispose
        Dispose(True) : GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Sub Dispose(vDisposing As Boolean)
        If vDisposing Then
            For Each Liste As List(Of List(Of Bitmap)) In ToArray()
                For Each Liste1 As List(Of Bitmap) In Liste
                    For Index As Integer = 0 To Liste1.Count - 1
                        If Liste1.Item(Index) IsNot Nothing Then Liste1.Item(Index).Dispose() : Liste1.Item(Index) = Nothing
                    Next
                Next
            Next
        End If
    End Sub
    Public Function DessinLogos(vSens As ELogoSens, vTransparent As ELogoTransparent, vIndex As ELogo) As Bitmap
        ' The enums are used directly as list indexes, so the first two must have numeric values 0
        ' or 1 and the third a valid logo position; after Dispose the entries are Nothing.
        Return Item(CInt(vSens)).Item(CInt(vTransparent)).Item(CInt(vIndex))
    End Function
End Class

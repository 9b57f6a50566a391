''' <summary>
''' Checks, on the window's thread through Na, what the load leaves behind. Only the main form stays
''' open and the progress form is disposed. Each of the two keyboards has 61 key labels on the
''' window. The staff image is 8000 by 300, and the first CharNumber palette icons all have images.
''' The octave and chord labels carry their texts.
''' </summary>
Public Class ArranqueTeste

    <Fact>
    Public Sub OLoadConstróiAJanelaEFechaAJanelaDeProgresso()
        Na(Sub()
               ' A single expected name means no other form is still open.
               Assert.Equal({"RalviRex.Form1"}, Application.OpenForms.Cast(Of Form).Select(Function(F) F.GetType().FullName))
               Assert.True(Campo(Of Form)("frmProgressBar").IsDisposed)
               For Each Teclado In {"lblMuscKey", "lblChordscKey"}
                   ' Element 0 is skipped, so the keys checked start at index 1.
                   Dim Teclas = Campo(Of Label())(Teclado).Skip(1).ToArray()
                   Assert.Equal(61, Teclas.Length)
                   Assert.All(Teclas, Sub(Tecla) Assert.Same(Janela, Tecla.Parent))
                   ' 36 white plus 25 black makes all 61 keys.
                   Assert.Equal(36, Teclas.Count(Function(Tecla) Tecla.BackColor = Color.White))
                   Assert.Equal(25, Teclas.Count(Function(Tecla) Tecla.BackColor = Color.Black))
               Next
               Dim Pauta = Campo(Of PictureBox)("PautaPictureBox")
               Assert.Equal(New Size(8000, 300), Pauta.BackgroundImage.Size)
               Assert.True(Pauta.Parent.Visible)
               ' Only the first CharNumber palette entries are checked, which must come to 27.
               Dim Paleta = Campo(Of Label())("CharLabel").Take(Campo(Of Integer)("CharNumber")).ToArray()
               Assert.Equal(27, Paleta.Length)
               Assert.All(Paleta, Sub(Figura) Assert.NotNull(Figura.Image))
               Assert.Equal({"1", "2", "3", "4", "5"}, Campo(Of Label())("lblOctave").Skip(1).Select(Function(L) L.Text))
               ' Label 12 is the status label that the playing writes.
               Assert.Equal(Campo(Of String())("NamedChords").Take(11), Campo(Of Label())("lblChords").Skip(1).Take(11).Select(Function(L) L.Text))
               Assert.All(Campo(Of Label())("lblChords").Skip(1), Sub(L) Assert.Same(Janela, L.Parent))
           End Sub)
    End Sub

End Class

' Turns computer-keyboard key codes into note numbers for two separate note slots, Msg.Note and
' Msg.NoteChords, each with its own label array. Each method checks the code against four fixed
' rows of keys and reads the note from the black- or white-key table at a per-row offset. It then
' stores the note in the shared Msg object, greys the matching label and returns the note, or
' returns 0 for a key in no row.
Partial Public Class SongWriterIII
    Inherits System.Windows.Forms.Form

#Region " Direct Key Pressing "

    'DK = Direct Keys

    Public Function KeySolo(keycode As Integer) As Integer

        ' Each row position maps to a fixed table index (row start plus position), and KeyChords
        ' repeats these same rows, so a change here must be made there too.
        Dim DK1() As Keys = {Keys.W, Keys.E, Keys.T, Keys.Y, Keys.U}
        Dim DK2() As Keys = {Keys.A, Keys.S, Keys.D, Keys.F, Keys.G, Keys.H, Keys.J, Keys.K}
        Dim DK3() As Keys = {Keys.Z, Keys.X, Keys.C, Keys.V, Keys.B, Keys.N, Keys.M, Keys.Oemcomma}
        Dim DK4() As Keys = {Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8}

        ' A key in no row returns 0 and leaves Msg.Note and the labels unchanged.
        If DK1.Contains(keycode) Or DK2.Contains(keycode) Or
           DK3.Contains(keycode) Or DK4.Contains(keycode) Then

            'DK1 is the Black Keys
            For i As Integer = 10 To 14
                ' W, at position 0, reads numKeysBlack(10), and U reads numKeysBlack(14).
                If keycode = DK1(i - 10) Then
                    Msg.Note = CByte(numKeysBlack(i))
                End If
            Next

            'DK2 is the White Keys
            For i As Integer = 14 To 21
                ' For example, S is position 1 of DK2, so it matches when i is 15 and the note
                ' becomes numKeysWhite(15).
                If keycode = DK2(i - 14) Then
                    Msg.Note = CByte(numKeysWhite(i))
                End If
            Next

            'DK3 is the White Keys
            For i As Integer = 0 To 7
                ' DK3 reads white-table indexes 0 to 7, below DK2's 14 to 21 and DK4's 28 to 35.
                If keycode = DK3(i) Then
                    Msg.Note = CByte(numKeysWhite(i))
                End If
            Next

            'DK4 is the White Keys
            For i As Integer = 28 To 35
                If keycode = DK4(i - 28) Then
                    Msg.Note = CByte(numKeysWhite(i))
                End If
            Next

            ' The note value itself indexes lblMuscKey, so that array needs an entry for every
            ' note the tables can yield.
            lblMuscKey(Msg.Note).BackColor = Color.Gray

            Return Msg.Note
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Works step for step like KeySolo, but writes Msg.NoteChords and greys lblChordscKey, leaving
    ''' Msg.Note alone.
    ''' </summary>
    Public Function KeyChords(keycode As Integer) As Integer

        Dim DK1() As Keys = {Keys.W, Keys.E, Keys.T, Keys.Y, Keys.U}
        Dim DK2() As Keys = {Keys.A, Keys.S, Keys.D, Keys.F, Keys.G, Keys.H, Keys.J, Keys.K}
        Dim DK3() As Keys = {Keys.Z, Keys.X, Keys.C, Keys.V, Keys.B, Keys.N, Keys.M, Keys.Oemcomma}
        Dim DK4() As Keys = {Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8}

        If DK1.Contains(keycode) Or DK2.Contains(keycode) Or
           DK3.Contains(keycode) Or DK4.Contains(keycode) Then

            'DK1 is the Black Keys
            For i As Integer = 10 To 14
                If keycode = DK1(i - 10) Then
                    Msg.NoteChords = CByte(numKeysBlack(i))
                End If
            Next

            'DK2 is the White Keys
            For i As Integer = 14 To 21
                If keycode = DK2(i - 14) Then
                    Msg.NoteChords = CByte(numKeysWhite(i))
                End If
            Next

            'DK3 is the White Keys
            For i As Integer = 0 To 7
                If keycode = DK3(i) Then
                    Msg.NoteChords = CByte(numKeysWhite(i))
                End If
            Next

            'DK4 is the White Keys
            For i As Integer = 28 To 35
                If keycode = DK4(i - 28) Then
                    Msg.NoteChords = CByte(numKeysWhite(i))
                End If
            Next

            lblChordscKey(Msg.NoteChords).BackColor = Color.Gray

            Return Msg.NoteChords
        Else
            Return 0
        End If

    End Function

#End Region

End Class

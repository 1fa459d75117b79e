''' <summary>
''' One test a job of the puzzle, through the forms as Main joins them, then the rules they rest
''' on. All in one class, so that xunit runs them one after another.
''' </summary>
Public Class PuzzleTests

    ''' <summary>
    ''' A board counts as solved only when every tile reports itself in place; All over no tiles
    ''' would also give True.
    ''' </summary>
    Private Shared Function IstGeloest(ByVal F As Puzzle) As Boolean
        Return Teile(F).All(Function(T) T.PuzzleIstGeloest)
    End Function

    Private Shared Function Nummern(ByVal F As Puzzle) As Integer()
        ' Reads the numbers row by row, top row first and left to right within a row, so the entry
        ' for tile (x, y) sits at index y * D + x; the gap reads as 0.
        Return Teile(F).OrderBy(Function(T) T.yIndex).ThenBy(Function(T) T.xIndex).Select(Function(T) T.Nummer).ToArray()
    End Function

    ''' <summary>
    ''' The textbook rule: the pairs of tiles out of order, read row by row, are even on an odd-sized
    ''' board; on an even-sized one, they plus the gap's row counted from the bottom are odd.
    ''' </summary>
    Private Shared Function IstLoesbar(ByVal F As Puzzle) As Boolean
        Dim N As Integer() = Nummern(F)
        ' The side length assumes a square count of tiles: 16 gives 4, 25 gives 5.
        Dim D As Integer = CInt(Math.Sqrt(N.Length))
        ' For each position, counts the later numbers that are nonzero and smaller; the gap's 0
        ' adds nothing either as the earlier or the later number. The solved order 1 to 15 then 0
        ' counts 0.
        Dim Fehlstellen As Integer = Enumerable.Range(0, N.Length).Sum(Function(i) N.Skip(i + 1).Count(Function(Z) Z > 0 AndAlso Z < N(i)))
        If D Mod 2 = 1 Then Return Fehlstellen Mod 2 = 0
        ' Since \ binds tighter than -, this adds D minus the gap's row, which is the gap's row
        ' counted from the bottom. Solved 4x4: gap at index 15, row 3, so 0 + 4 - 3 = 1, odd,
        ' solvable.
        Return (Fehlstellen + D - Array.IndexOf(N, 0) \ D) Mod 2 = 1
    End Function

    <Fact>
    Public Sub Start_ZeigtGemischtes4x4Feld()
        Using F As Puzzle = Starte()
            Assert.Equal("Puzzle", F.Text)
            ' The icon is the blank placeholder of Puzzle.resx, not the framework's own.
            Assert.Equal(Color.White.ToArgb(), F.Icon.ToBitmap().GetPixel(16, 16).ToArgb())
            ' Sorting the numbers and comparing with 0 to 15 proves each number, gap included,
            ' appears exactly once.
            Assert.Equal(Enumerable.Range(0, 16), Nummern(F).OrderBy(Function(n) n))
            Assert.False(IstGeloest(F))
            Assert.Equal("0 Züge", F.StatusBar.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Zug_SchiebtNurNachbarnDerLueckeUndZaehltIhn()
        Using F As Puzzle = Starte()
            ' Solving first puts the gap at (3, 3), so the following moves are known in advance.
            F.Loesen.PerformClick()
            ' (2, 3) is left of the gap, so 15 slides right and the gap moves to (2, 3); the
            ' singular "1 Zug" is checked too.
            Klicke(Teil(F, 2, 3))
            Assert.Equal("1 Zug", F.StatusBar.Text)
            ' (2, 2) is above the new gap, so 11 drops into (2, 3) and 15 stays at (3, 3).
            Klicke(Teil(F, 2, 2))
            Assert.Equal({11, 15}, {Teil(F, 2, 3).Nummer, Teil(F, 3, 3).Nummer})
            Assert.Equal("2 Züge", F.StatusBar.Text)

            ' The gap is at (2, 2) now; each tile's cursor points to it, else Cursors.No.
            For Each T As PuzzleTeil In Teile(F)
                Dim Erwartet As Cursor = Cursors.No
                If T.yIndex = 2 AndAlso T.xIndex = 3 Then Erwartet = Cursors.PanWest
                If T.yIndex = 2 AndAlso T.xIndex = 1 Then Erwartet = Cursors.PanEast
                If T.xIndex = 2 AndAlso T.yIndex = 3 Then Erwartet = Cursors.PanNorth
                If T.xIndex = 2 AndAlso T.yIndex = 1 Then Erwartet = Cursors.PanSouth
                ' Assert.Same compares references, which holds because Cursors hands out the same
                ' instance each time; each cursor names the direction its tile would slide.
                Assert.Same(Erwartet, T.Cursor)
            Next

            ' Neither a tile away from the gap nor the gap itself moves or counts.
            Dim Vorher As Integer() = Nummern(F)
            ' (0, 0) touches neither side of the gap at (2, 2).
            Klicke(Teil(F, 0, 0))
            Klicke(Teil(F, 2, 2))
            Assert.Equal(Vorher, Nummern(F))
            Assert.Equal("2 Züge", F.StatusBar.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Geloest_TeileZeigenKeinenRandMehr()
        Using F As Puzzle = Starte()
            ' While unsolved, a tile's corner pixel shows this border colour.
            Dim Rand As Integer = SystemColors.ControlLightLight.ToArgb()
            F.Loesen.PerformClick()
            Klicke(Teil(F, 2, 3))
            Assert.False(IstGeloest(F))
            Assert.Equal(Rand, Male(Teil(F, 0, 0)).GetPixel(0, 0).ToArgb())

            ' Sliding 15 back into (3, 3) restores the solved order.
            Klicke(Teil(F, 3, 3))
            Assert.True(IstGeloest(F))
            Assert.NotEqual(Rand, Male(Teil(F, 0, 0)).GetPixel(0, 0).ToArgb())
        End Using
    End Sub

    <Fact>
    Public Sub Mischen_UndStrgM_GebenNeuesUngeloestesFeldUndZaehlerNull()
        Using F As Puzzle = Starte()
            ' Shuffles once through the menu and once as Ctrl+M sent to ProcessCmdKey with a
            ' key-down message (&H100).
            For Each Mische As Action In {Sub() F.Mischen.PerformClick(),
                                          Sub() Rufe(F, "ProcessCmdKey", Message.Create(F.Handle, &H100, New IntPtr(Keys.M), IntPtr.Zero), Keys.Control Or Keys.M)}
                ' One move first makes the counter nonzero, then solving makes the board solved,
                ' so the shuffle must visibly reset both.
                Klicke(Teile(F).First(Function(T) T.Cursor IsNot Cursors.No))
                F.Loesen.PerformClick()
                Mische()
                Assert.False(IstGeloest(F))
                Assert.Equal(Enumerable.Range(0, 16), Nummern(F).OrderBy(Function(n) n))
                Assert.Equal("0 Züge", F.StatusBar.Text)
                ' Half of all random deals can't be solved; no shuffle may give one.
                For Versuch As Integer = 1 To 20
                    ' Twenty shuffles each pass the parity rule of IstLoesbar.
                    Mische()
                    Assert.True(IstLoesbar(F))
                Next
            Next
        End Using
    End Sub

    <Fact>
    Public Sub Loesen_SetztJedesTeilAnSeinenPlatzUndLaesstDenZaehler()
        Using F As Puzzle = Starte()
            ' The move before solving lets the test see that solving leaves the counter at 1
            ' rather than resetting it.
            Klicke(Teile(F).First(Function(T) T.Cursor IsNot Cursors.No))
            F.Loesen.PerformClick()
            Assert.Equal({1, 2, 3, 4, 5, 6, 7, 8, 9, 10, 11, 12, 13, 14, 15, 0}, Nummern(F))
            Assert.True(IstGeloest(F))
            Assert.Equal("1 Zug", F.StatusBar.Text)
        End Using
    End Sub

    <Fact>
    Public Sub Dimension_BautFeldInNeuerGroesseNurBeiWechsel()
        Using F As Puzzle = Starte()
            ' "&5" is the menu text including its access-key marker.
            Dim Fuenf As MenuItem = F.MenuDimension.MenuItems.Cast(Of MenuItem)().Single(Function(M) M.Text = "&5")
            Fuenf.PerformClick()
            Assert.Equal(Enumerable.Range(0, 25), Nummern(F).OrderBy(Function(n) n))
            Assert.False(IstGeloest(F))
            Assert.True(IstLoesbar(F))
            ' Exactly one size item stays checked, the new one.
            Assert.Equal({"&5"}, F.MenuDimension.MenuItems.Cast(Of MenuItem)().Where(Function(M) M.Checked).Select(Function(M) M.Text))

            Klicke(Teile(F).First(Function(T) T.Cursor IsNot Cursors.No))
            Dim Vorher As List(Of PuzzleTeil) = Teile(F)
            Dim VorherNummern As Integer() = Nummern(F)
            ' Choosing the size already in use must change nothing.
            Fuenf.PerformClick()
            ' The list comparison checks the very same tile controls, not new ones of the same
            ' layout.
            Assert.Equal(Vorher, Teile(F))
            Assert.Equal(VorherNummern, Nummern(F))
            Assert.Equal("1 Zug", F.StatusBar.Text)
            Assert.True(Fuenf.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub BildOeffnen_ZerlegtDasMittlereQuadratInDieTeile()
        Using F As Puzzle = Starte()
            ' No message box text means the load succeeded.
            Assert.Null(OeffneBild(F, BildDatei()))
            For Each T As PuzzleTeil In Teile(F).Where(Function(X) X.Nummer > 0)
                ' BildDatei paints part n in Farbe(n) at the solved place of tile n, so each
                ' numbered tile's centre pixel must show its own part wherever the tile now sits.
                Assert.Equal(Farbe(T.Nummer).ToArgb(), Male(T).GetPixel(T.Width \ 2, T.Height \ 2).ToArgb())
            Next
            Assert.True(F.BildEntfernen.Enabled)
            Assert.True(F.NummernEinblenden.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BildOeffnen_KeinBild_MeldetFehlerUndEntferntDasBild()
        Dim Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "puzzle-test.txt")
        IO.File.WriteAllText(Datei, "kein Bild")
        Using F As Puzzle = Starte()
            ' A good picture is loaded first, so the test can see that the failed load takes it
            ' away again.
            OeffneBild(F, BildDatei())
            ' The message text ends with the full path of the file that failed.
            Assert.Equal("Fehler beim Laden des Bildes " & Datei, OeffneBild(F, Datei))
            Assert.All(Teile(F), Sub(T) Assert.Null(T.Bild))
            Assert.False(F.BildEntfernen.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub BildEntfernen_ZeigtSchlichteTeileMitNummern()
        Using F As Puzzle = Starte()
            OeffneBild(F, BildDatei())
            ' After loading, numbers are shown, so this click hides them; removing the picture
            ' must show them again and lock the option.
            F.NummernEinblenden.PerformClick()
            F.BildEntfernen.PerformClick()
            Assert.All(Teile(F), Sub(T) Assert.Null(T.Bild))
            Assert.All(Teile(F), Sub(T) Assert.True(T.NummerEinblenden))
            Assert.True(F.NummernEinblenden.Checked)
            Assert.False(F.NummernEinblenden.Enabled)
            Assert.False(F.BildEntfernen.Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub NummernEinblenden_BlendetNummernAufDemBildAusUndEin()
        Using F As Puzzle = Starte()
            OeffneBild(F, BildDatei())
            ' The first click after loading turns numbers off, the second back on.
            F.NummernEinblenden.PerformClick()
            Assert.False(F.NummernEinblenden.Checked)
            Assert.All(Teile(F), Sub(T) Assert.False(T.NummerEinblenden))
            F.NummernEinblenden.PerformClick()
            Assert.True(F.NummernEinblenden.Checked)
            Assert.All(Teile(F), Sub(T) Assert.True(T.NummerEinblenden))
        End Using
    End Sub

    <Fact>
    Public Sub NummernDunkel_SchaltetUndSetztHaken()
        Using F As Puzzle = Starte()
            F.NummernDunkel.PerformClick()
            Assert.True(F.NummernDunkel.Checked)
            Assert.All(Teile(F), Sub(T) Assert.True(T.NummerDunkel))
            F.NummernDunkel.PerformClick()
            Assert.False(F.NummernDunkel.Checked)
            Assert.All(Teile(F), Sub(T) Assert.False(T.NummerDunkel))
        End Using
    End Sub

    <Fact>
    Public Sub Groesse_LegtQuadrateNachDerKuerzerenSeiteMittig()
        Using F As Puzzle = Starte()
            ' Wide: tiles of 300 \ 4 = 75, 100 in from the left.
            F.ClientSize = New Size(500, 300 + F.StatusBar.Height)
            Assert.Equal(New Rectangle(175, 150, 75, 75), Teil(F, 1, 2).Bounds)
            ' Tall: the same tiles, 100 down from the top.
            F.ClientSize = New Size(300, 500 + F.StatusBar.Height)
            Assert.Equal(New Rectangle(75, 250, 75, 75), Teil(F, 1, 2).Bounds)
        End Using
    End Sub

    <Fact>
    Public Sub Info_ZeigtDialogDenOkEnterUndEscSchliessen()
        Dim Version As String = GetType(Puzzle).Assembly.GetCustomAttribute(Of AssemblyInformationalVersionAttribute)().InformationalVersion
        ' A plain version, short enough to show in full in the label.
        Assert.Matches("^\d+(\.\d+)+$", Version)
        Using F As Puzzle = Starte()
            ' Keys.None stands for clicking OK; Enter and Escape go through ProcessDialogKey. Each
            ' must close the dialog, or MitDialogen fails after its timeout.
            For Each Taste As Keys In {Keys.None, Keys.Enter, Keys.Escape}
                Dim Texte As String() = Nothing
                Dim Bild As Image = Nothing
                MitDialogen(Sub() F.Info.PerformClick(),
                    Sub(D)
                        Dim I As InfoDialog = CType(D, InfoDialog)
                        Texte = {I.Label1.Text, I.VersionsLabel.Text, I.Label2.Text, I.WebLink.Text, I.MailLink.Text}
                        Bild = I.PictureBox1.Image
                        If Taste = Keys.None Then I.OKButton.PerformClick() Else Rufe(I, "ProcessDialogKey", Taste)
                    End Sub)
                ' The label texts must match exactly, the version line included as read from the
                ' assembly attribute.
                Assert.Equal({"Demo .NET Puzzle", "Version " & Version, "(c) 2003 Example Puzzle Vendor",
                              "http://www.puzzle-vendor.example/puzzle/", "info@puzzle-vendor.example"}, Texte)
                Assert.NotNull(Bild)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub InfoLinks_GebenDieAdresseAnDieShell()
        Using F As Puzzle = Starte()
            Dim Fehler As New List(Of Exception)
            MitDialogen(Sub() F.Info.PerformClick(),
                Sub(D)
                    Dim I As InfoDialog = CType(D, InfoDialog)
                    For Each L As LinkLabel In {I.WebLink, I.MailLink}
                        Try
                            ' Invoked by reflection, so an exception from the handler arrives
                            ' wrapped in TargetInvocationException and is unwrapped here.
                            Rufe(L, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(L.Links(0)))
                        Catch ex As TargetInvocationException
                            Fehler.Add(ex.InnerException)
                        End Try
                    Next
                    ' Closing the dialog lets PerformClick return so the assertions run.
                    I.Close()
                End Sub)
            ' Mono's Process.Start opens no URL (see README), so the call shows up as its error.
            Assert.Equal(2, Fehler.Count)
            ' Each error's stack trace passes through Process.Start, which shows both handlers
            ' handed their link on to it.
            Assert.All(Fehler, Sub(E) Assert.Contains("Process.Start", E.StackTrace))
        End Using
    End Sub

    <Fact>
    Public Sub Beenden_SchliesstDasFenster()
        ' No Using here, since Beenden itself is expected to dispose the form.
        Dim F As Puzzle = Starte()
        F.Beenden.PerformClick()
        Assert.True(F.IsDisposed)
    End Sub

    <Fact>
    Public Sub PuzzleTeil_WeistUngueltigeWerteZurueck()
        Using T As New PuzzleTeil
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() T.Nummer = -1)
            ' A side of 1 is rejected.
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() T.Dimension = 1)
            T.Dimension = 4
            ' With a side of 4, the indices run 0 to 3, so 4 is out of range; Dimension is set
            ' first so the index check has a bound.
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() T.xIndex = 4)
            Assert.Throws(Of ArgumentOutOfRangeException)(Sub() T.yIndex = -1)
        End Using
    End Sub

End Class

' Runs a sliding-tile puzzle on a Windows form: a square grid of PuzzleTeil controls is held in
' Feld, and when a tile is slid its Nummer moves while the control stays put, with 0 marking the
' empty slot. SetzeDimension builds the grid, lays it out through SetzePositionen and deals it
' through MischeFeld. Each tile raises Verschiebe, which Puzzleteil_Verschiebe answers by moving
' the number into the empty neighbour, counting the move and calling SetzeCursors. SetzeCursors
' both decides whether the grid is solved and sets each tile's cursor, so it must follow every
' change of numbers. The picture and the number display options are pushed to every tile in Feld.
Option Strict On

Public Class Puzzle
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Side length of the grid; stays 0 until SetzeDimension first runs, and SetzePositionen checks
    ''' it before touching Feld.
    ''' </summary>
    Private Dimension As Integer = 0
    ''' <summary>
    ''' Indexed Feld(x, y), column first; tile (x, y) is in place when it holds y*Dimension+x+1, and
    ''' (Dimension-1, Dimension-1) holds 0.
    ''' </summary>
    Private Feld(,) As PuzzleTeil
    ''' <summary>
    ''' One Image shared by every tile; SetzeBild disposes the previous one when it is replaced.
    ''' </summary>
    Private Bild As Image
    ''' <summary>
    ''' Moves since the last deal; only MischeFeld resets it.
    ''' </summary>
    Private ZugAnzahl As Integer = 0

    ''' <summary>
    ''' Windows Forms needs a single-threaded apartment on the UI thread; the default instance of
    ''' this form runs until it closes.
    ''' </summary>
    <STAThread()> _
    Shared Sub Main()
        Application.Run(My.Forms.Puzzle)
    End Sub

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        Application.EnableVisualStyles()
    End Sub   'New

    'Prüfung, ob der Puzzle bereits gelöst ist
    Private Sub SetzeCursors()

        ' Stays True only if no occupied cell holds a wrong number.
        Dim IstGeloest As Boolean = True
        Dim x, y As Integer

        'Durchsuche das Feld
        For x = 0 To Dimension - 1
            For y = 0 To Dimension - 1
                'Wenn Position x/y belegt ist:
                If Not Feld(x, y) Is Nothing Then
                    'Prüfe ob die Nummer richtig ist
                    If x = Dimension - 1 And y = Dimension - 1 Then
                        'Unterste rechte Position, hier gehört die 0 hin
                        If Feld(x, y).Nummer > 0 Then IstGeloest = False
                    Else
                        'da gehört die nummer y*Dimension+x+1 hin
                        If Feld(x, y).Nummer <> y * Dimension + x + 1 Then IstGeloest = False
                    End If

                    ' The cursor points at the empty neighbour, tested left, right, up, down; the
                    ' empty tile has no neighbour holding 0, so it gets No, as do tiles away from
                    ' the gap. Example with Dimension 4 and the gap at (1, 2): tile (2, 2) gets
                    ' PanWest.
                    If x > 0 AndAlso Feld(x - 1, y).Nummer = 0 Then
                        Feld(x, y).Cursor = System.Windows.Forms.Cursors.PanWest
                    ElseIf x < (Dimension - 1) AndAlso Feld(x + 1, y).Nummer = 0 Then
                        Feld(x, y).Cursor = System.Windows.Forms.Cursors.PanEast
                    ElseIf y > 0 AndAlso Feld(x, y - 1).Nummer = 0 Then
                        Feld(x, y).Cursor = System.Windows.Forms.Cursors.PanNorth
                    ElseIf y < (Dimension - 1) AndAlso Feld(x, y + 1).Nummer = 0 Then
                        Feld(x, y).Cursor = System.Windows.Forms.Cursors.PanSouth
                    Else
                        Feld(x, y).Cursor = System.Windows.Forms.Cursors.No
                    End If
                End If
            Next
        Next
        ' Every tile gets the same solved flag, so callers can read it from any one tile, as
        ' MischeFeld does with Feld(0, 0).
        Dim PuzzleTeil As PuzzleTeil
        For Each PuzzleTeil In Feld
            If Not PuzzleTeil Is Nothing Then
                PuzzleTeil.PuzzleIstGeloest = IstGeloest
            End If
        Next
    End Sub

    Private Sub MischeFeld()
        ' Collection indexes from 1; it holds the numbers 0 to Dimension²-1 not yet dealt, each
        ' draw picks an index from 1 to Count and removes it, so each number is dealt once and the
        ' collection is empty again before the next pass refills it.
        Dim Entnommen As New Collection
        Dim x, y, r As Integer
        Dim i, Fehlstellen As Integer
        Dim RndGen As New System.Random

        Do
            For r = 0 To Dimension * Dimension - 1
                Entnommen.Add(r)
            Next
            For x = 0 To Dimension - 1
                For y = 0 To Dimension - 1
                    r = RndGen.Next(Entnommen.Count) + 1
                    Feld(x, y).Nummer = CType(Entnommen(r), Integer)
                    Entnommen.Remove(r)
                Next
            Next
            ' Only half of all deals can be solved: the pairs of numbers out of order, read row by
            ' row without the empty slot, plus (Dimension+1) times the rows below the empty slot
            ' must come out even.
            Fehlstellen = 0
            ' Cell r is column r Mod Dimension, row r \ Dimension. With Dimension 4 and 0 in cell
            ' 6 (row 1) the gap adds 5*(4-1-1)=10; with Dimension 3 the factor is 4, so only the
            ' inversions decide. A 0 is never counted as an inversion because the later number
            ' must be above 0.
            For r = 0 To Dimension * Dimension - 1
                If Feld(r Mod Dimension, r \ Dimension).Nummer = 0 Then Fehlstellen += (Dimension + 1) * (Dimension - 1 - r \ Dimension)
                For i = r + 1 To Dimension * Dimension - 1
                    If Feld(i Mod Dimension, i \ Dimension).Nummer > 0 And Feld(i Mod Dimension, i \ Dimension).Nummer < Feld(r Mod Dimension, r \ Dimension).Nummer Then Fehlstellen += 1
                Next
            Next
            ' SetzeCursors recomputes the solved flag read by the loop condition, so a shuffle
            ' that happens to come out solved, or can't be solved, is repeated.
            SetzeCursors()
        Loop Until Not Feld(0, 0).PuzzleIstGeloest And Fehlstellen Mod 2 = 0

        'Zugzähler auf 0 setzen
        ZugAnzahl = 0
        ' Shows "0 Züge" after a fresh deal.
        ZeigeZuege()
    End Sub

    Sub SetzePositionen()
        ' Resize can arrive before the first grid exists, while Feld is still Nothing.
        If Dimension <= 0 Then Exit Sub

        'Clientgrößen speichern
        Dim iClientWidth As Integer = Me.ClientSize.Width
        ' The status bar height is subtracted so tiles are not laid under it.
        Dim iClientHeight As Integer = Me.ClientSize.Height - StatusBar.Height

        ' Gap between tiles; at 0 the size reduces to the shorter side \ Dimension.
        Dim iZwischenraum As Integer = 0
        Dim iElementGroesse As Integer
        Dim iYAbstand As Integer
        Dim iXAbstand As Integer

        ' Tiles are square, sized by the shorter side and centred along the longer one. Example:
        ' 400 wide, 300 high, Dimension 4 gives size 75 and iXAbstand (400-300)\2 = 50.
        If iClientHeight < iClientWidth Then
            iElementGroesse = (iClientHeight - iZwischenraum * (Dimension + 1)) \ Dimension
            iXAbstand = (iClientWidth - iElementGroesse * Dimension - iZwischenraum * (Dimension - 1)) \ 2
            iYAbstand = iZwischenraum
        Else
            iElementGroesse = (iClientWidth - iZwischenraum * (Dimension + 1)) \ Dimension
            iXAbstand = iZwischenraum
            iYAbstand = (iClientHeight - iElementGroesse * Dimension - iZwischenraum * (Dimension - 1)) \ 2
        End If

        Dim PuzzleTeil As PuzzleTeil
        For Each PuzzleTeil In Feld
            If Not PuzzleTeil Is Nothing Then
                With PuzzleTeil
                    ' Placement uses the tile's fixed grid index, so layout never depends on the
                    ' numbers.
                    .Left = iXAbstand + (iElementGroesse + iZwischenraum) * .xIndex
                    .Top = iYAbstand + (iElementGroesse + iZwischenraum) * .yIndex
                    .Width = iElementGroesse
                    .Height = iElementGroesse
                End With
            End If
        Next
    End Sub

    Private Sub SetzeDimension(ByVal D As Integer)
        ' Only a change of size rebuilds and reshuffles; picking the current size just refreshes
        ' the menu check marks.
        If Dimension <> D Then
            Me.Cursor = Cursors.WaitCursor
            Dim Fertig As Boolean
            Dim Element As Control

            Dimension = D
            ReDim Feld(Dimension - 1, Dimension - 1)

            'Alte Elemente löschen
            Do
                ' The For Each restarts after each removal because removing from Controls while
                ' enumerating it invalidates the enumerator; the loop ends when a full pass finds
                ' no "P_" control.
                Fertig = True

                For Each Element In Controls
                    If Element.Name Like "P_*" Then
                        Controls.Remove(Element)
                        Element.Dispose()
                        Fertig = False
                        Exit For
                    End If
                Next
            Loop Until Fertig

            Dim PuzzleTeil As PuzzleTeil

            'Neue Elemente erstellen und anzeigen
            Dim x, y As Integer

            For y = 0 To Dimension - 1
                For x = 0 To Dimension - 1
                    PuzzleTeil = New PuzzleTeil
                    ' The "P_" prefix lets the removal loop above find these tiles at the next
                    ' size change.
                    PuzzleTeil.Name = "P_" & x.ToString & "_" & y.ToString
                    With PuzzleTeil
                        .Dimension = Dimension
                        .xIndex = x
                        .yIndex = y
                        .TabStop = False
                        .Bild = Bild
                        .NummerEinblenden = NummernEinblenden.Checked
                        .NummerDunkel = NummernDunkel.Checked
                        ' Clicks on a tile come back to the form through this event.
                        AddHandler .Verschiebe, AddressOf Puzzleteil_Verschiebe
                    End With
                    Feld(x, y) = PuzzleTeil
                    Controls.Add(PuzzleTeil)
                Next
            Next

            'Positionen anpassen
            SetzePositionen()

            'Feld mischen
            MischeFeld()
        End If
        Dim Elem As MenuItem
        For Each Elem In MenuDimension.MenuItems
            ' Items are labelled "&3" to "&10", so only the item for the current size gets
            ' checked.
            Elem.Checked = Elem.Text = "&" & Dimension.ToString
        Next

        Me.Cursor = Cursors.Default

    End Sub

    Private Sub Puzzle_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim x As Integer
        ' The leading & is the access-key marker, which DimensionsMenuepunkte_Click strips with
        ' Substring(1) before parsing.
        For x = 3 To 10
            MenuDimension.MenuItems.Add("&" & x.ToString, AddressOf DimensionsMenuepunkte_Click)
        Next
        ' Dimension starts at 0, so this first call always builds and deals a grid.
        SetzeDimension(4)
    End Sub

    Private Sub DimensionsMenuepunkte_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        ' "&7" becomes "7" and then 7.
        SetzeDimension(Integer.Parse(CType(sender, MenuItem).Text.Substring(1)))
    End Sub

    Private Sub Mischen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Mischen.Click
        MischeFeld()
    End Sub

    Private Sub Puzzle_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        SetzePositionen()
    End Sub

    Private Sub ZeigeZuege()
        ' Singular for exactly one move, plural otherwise, including 0.
        If ZugAnzahl = 1 Then
            StatusBar.Text = "1 Zug"
        Else
            StatusBar.Text = ZugAnzahl.ToString & " Züge"
        End If
    End Sub

    Private Sub Puzzleteil_Verschiebe(ByVal Sender As PuzzleTeil)
        ' Only one cell holds 0, so at most one branch applies; clicking the empty tile or a tile
        ' not beside it changes nothing and is not counted.
        Dim IstVerschoben As Boolean = True

        'Prüfen ob die Spielsteine verschoben werden können
        If Sender.xIndex > 0 AndAlso Feld(Sender.xIndex - 1, Sender.yIndex).Nummer = 0 Then
            'Stein nach links verschieben
            Feld(Sender.xIndex - 1, Sender.yIndex).Nummer = Feld(Sender.xIndex, Sender.yIndex).Nummer
        ElseIf Sender.xIndex < (Dimension - 1) AndAlso Feld(Sender.xIndex + 1, Sender.yIndex).Nummer = 0 Then
            'Stein nach rechts verschieben
            Feld(Sender.xIndex + 1, Sender.yIndex).Nummer = Feld(Sender.xIndex, Sender.yIndex).Nummer
        ElseIf Sender.yIndex > 0 AndAlso Feld(Sender.xIndex, Sender.yIndex - 1).Nummer = 0 Then
            'Stein nach oben verschieben
            Feld(Sender.xIndex, Sender.yIndex - 1).Nummer = Feld(Sender.xIndex, Sender.yIndex).Nummer
        ElseIf Sender.yIndex < (Dimension - 1) AndAlso Feld(Sender.xIndex, Sender.yIndex + 1).Nummer = 0 Then
            'Stein nach unten verschieben
            Feld(Sender.xIndex, Sender.yIndex + 1).Nummer = Feld(Sender.xIndex, Sender.yIndex).Nummer
        Else
            'Stein ist nicht verschoben worden 
            IstVerschoben = False
        End If
        If IstVerschoben Then
            ' The sender's number was copied first, so clearing it completes the move;
            ' SetzeCursors then re-evaluates the solved flag and arrows.
            Feld(Sender.xIndex, Sender.yIndex).Nummer = 0
            SetzeCursors()

            ZugAnzahl += 1
            ZeigeZuege()
        End If

    End Sub

    Private Sub SetzeBild(ByVal B As Image)
        ' The old image is disposed here, so every tile must receive the new one in this same
        ' call.
        If Bild IsNot Nothing Then Bild.Dispose()
        Bild = B
        Dim PuzzleTeil As PuzzleTeil
        For Each PuzzleTeil In Feld
            PuzzleTeil.Bild = B
        Next

        'Mit Bild darf die Funktion nicht deaktiviert sein,  ohne kein Bild auch nicht deaktivierbar
        NummernEinblenden.Enabled = (Bild IsNot Nothing)
        ' Without a picture the numbers are forced visible.
        If Bild Is Nothing Then SetzeNummernEinblenden(True)
    End Sub

    Private Sub BildOeffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BildOeffnen.Click
        Dim OpenFileDialog As New System.Windows.Forms.OpenFileDialog
        Dim B As Image = Nothing

        'Dialogeinstellungen setzen
        OpenFileDialog.Filter = _
            "Bilddateien|*.BMP;*.JPG;*.JPEG;*.GIF;*.ICO;*.PNG;*.TIF;*.TIFF|Alle Dateien (*.*)|*.*"

        'Datei öffnen
        If OpenFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Finally runs on success and failure alike; after a failed load B is Nothing, so the
            ' current picture is removed and BildEntfernen disabled.
            Try
                'Bild laden und anzeigen
                B = Image.FromFile(OpenFileDialog.FileName)
            Catch ex As Exception
                MessageBox.Show("Fehler beim Laden des Bildes " & OpenFileDialog.FileName, "Bild Öffnen", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                SetzeBild(B)
                BildEntfernen.Enabled = (B IsNot Nothing)
            End Try
        End If
    End Sub

    Private Sub BildEntfernen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BildEntfernen.Click
        SetzeBild(Nothing)
        SetzeNummernEinblenden(True)
        BildEntfernen.Enabled = False
    End Sub

    Private Sub Beenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Beenden.Click
        Close()
    End Sub

    Private Sub Loesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Loesen.Click
        Dim x, y As Integer

        ' Writes the target layout directly; the move count is left as it is.
        For x = 0 To Dimension - 1
            For y = 0 To Dimension - 1
                If x = Dimension - 1 And y = Dimension - 1 Then
                    'Unterste rechte Position, hier gehört die 0 hin
                    Feld(x, y).Nummer = 0
                Else
                    'da gehört die nummer y*Dimension+x+1 hin
                    Feld(x, y).Nummer = y * Dimension + x + 1
                End If
            Next
        Next
        ' Marks every tile solved and points the arrows at the new gap.
        SetzeCursors()
    End Sub

    Private Sub Info_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Info.Click
        Dim iDialog As New InfoDialog
        iDialog.ShowDialog()
        ' A form shown with ShowDialog is not disposed on closing, so it is disposed here.
        iDialog.Dispose()
    End Sub

    Private Sub SetzeNummernEinblenden(ByVal b As Boolean)
        Dim PuzzleTeil As PuzzleTeil
        For Each PuzzleTeil In Feld
            PuzzleTeil.NummerEinblenden = b
        Next
        ' The menu check mark follows the state pushed to the tiles.
        NummernEinblenden.Checked = b

        'Ohne Bild darf die Eigenschaft nicht deaktiviert sein
        NummernEinblenden.Enabled = (Bild IsNot Nothing)
    End Sub

    Private Sub NummernEinblenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NummernEinblenden.Click
        SetzeNummernEinblenden(Not NummernEinblenden.Checked)
    End Sub

    Private Sub NummernDunkel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NummernDunkel.Click
        ' A MenuItem does not toggle its own check mark, so the handler flips it and copies the
        ' result to every tile.
        NummernDunkel.Checked = Not NummernDunkel.Checked
        Dim PuzzleTeil As PuzzleTeil
        For Each PuzzleTeil In Feld
            PuzzleTeil.NummerDunkel = NummernDunkel.Checked
        Next
    End Sub
End Class

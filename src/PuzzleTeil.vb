''' <summary>
''' A user control that draws one square tile of a sliding puzzle. Nummer 0 marks the empty gap; any
''' higher number shows its square cut of Bild, its number, or both. Clicking a numbered tile raises
''' Verschiebe with the tile itself, so the container can move it and update xIndex and yIndex; the
''' control never moves itself. Dimension must be set before either index, because the index setters
''' check against _Dimension, which starts at 0 and so rejects every index.
''' </summary>
Public Class PuzzleTeil
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Handlers get the clicked tile, not EventArgs, so they can read its number and indices
    ''' directly.
    ''' </summary>
    Public Delegate Sub VerschiebeEventHandler(ByVal Sender As PuzzleTeil)
    Public Event Verschiebe As VerschiebeEventHandler
    Private _Nummer As Integer = 0
    Public Property Nummer() As Integer
        Get
            Return _Nummer
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Then Throw New ArgumentOutOfRangeException("Nummer", "Die Nummer kann nicht negativ sein.")
            _Nummer = Value

            ' The gap gets the plain control colour so it stands apart from the darker numbered
            ' tiles.
            If _Nummer = 0 Then Me.BackColor = SystemColors.Control Else Me.BackColor = SystemColors.ControlDark
            Me.Invalidate()
        End Set
    End Property
    Private _Dimension As Integer = 0
    Public Property Dimension() As Integer
        Get
            Return _Dimension
        End Get
        Set(ByVal Value As Integer)
            ' At least 2, so the grid is at least 2×2.
            If Value < 2 Then Throw New ArgumentOutOfRangeException("Dimension", "Die Dimension muss größer als 1 sein.")
            _Dimension = Value
        End Set
    End Property
    Private _xIndex As Integer = 0
    Public Property xIndex() As Integer
        Get
            Return _xIndex
        End Get
        Set(ByVal Value As Integer)
            ' Valid range is 0 to Dimension - 1, so Dimension must already hold its final value.
            If Value < 0 Or Value >= _Dimension Then Throw New ArgumentOutOfRangeException("xIndex", "Der xIndex muss zwischen 0 und Dimension - 1 liegen.")
            _xIndex = Value
        End Set
    End Property
    Private _yIndex As Integer = 0
    Public Property yIndex() As Integer
        Get
            Return _yIndex
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Or Value >= _Dimension Then Throw New ArgumentOutOfRangeException("yIndex", "Der yIndex muss zwischen 0 und Dimension - 1 liegen.")
            _yIndex = Value
        End Set
    End Property
    Private _Bild As Image
    Public Property Bild() As Image
        Get
            Return _Bild
        End Get
        Set(ByVal Value As Image)
            _Bild = Value
            Me.Invalidate()
        End Set
    End Property
    Private _PuzzleIstGeloest As Boolean
    Public Property PuzzleIstGeloest() As Boolean
        Get
            Return _PuzzleIstGeloest
        End Get
        Set(ByVal Value As Boolean)
            If _PuzzleIstGeloest <> Value Then
                _PuzzleIstGeloest = Value

                Me.Invalidate()
            End If
        End Set
    End Property
    Private _NummerEinblenden As Boolean = True
    Public Property NummerEinblenden() As Boolean
        Get
            Return _NummerEinblenden
        End Get
        Set(ByVal Value As Boolean)
            _NummerEinblenden = Value
            ' Without an image the number is drawn regardless, so a redraw is only needed when an
            ' image is shown.
            If Bild IsNot Nothing Then Me.Invalidate()
        End Set
    End Property
    Private _NummerDunkel As Boolean = False
    Public Property NummerDunkel() As Boolean
        Get
            Return _NummerDunkel
        End Get
        Set(ByVal value As Boolean)
            If _NummerDunkel <> value Then
                _NummerDunkel = value
                ' Repaints only when the number is actually drawn, which is the same condition the
                ' Paint handler uses.
                If _NummerEinblenden Or _Bild Is Nothing Then Me.Invalidate()
            End If
        End Set
    End Property

    Private Sub PuzzleTeil_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        If _Nummer > 0 Then RaiseEvent Verschiebe(Me)
    End Sub
    Private Sub Ziffer_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        If _Nummer > 0 Then RaiseEvent Verschiebe(Me)
    End Sub

    Private Sub PuzzleTeil_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        Dim srcRect As Rectangle
        If _Nummer > 0 Then
            If _Bild IsNot Nothing Then
                ' Maps the tile number to its solved grid cell in row-major order. For example,
                ' with Dimension 4, Nummer 6 gives column 1, row 1.
                Dim xPos As Integer = (Nummer - 1) Mod _Dimension
                Dim yPos As Integer = (Nummer - 1) \ _Dimension
                ' Cuts tiles from the largest centred square of the image. For a 400×300 image
                ' with Dimension 3, each tile is 100 px wide, and X = 50 + xPos × 100.
                If _Bild.Width > _Bild.Height Then
                    srcRect.Width = _Bild.Height \ _Dimension
                    srcRect.X = (_Bild.Width - _Bild.Height) \ 2 + xPos * srcRect.Width
                    srcRect.Y = yPos * srcRect.Width
                Else
                    srcRect.Width = _Bild.Width \ _Dimension
                    srcRect.X = xPos * srcRect.Width
                    srcRect.Y = (_Bild.Height - _Bild.Width) \ 2 + yPos * srcRect.Width
                End If
                srcRect.Height = srcRect.Width
                ' Scales the square cut to fill the whole control.
                e.Graphics.DrawImage(_Bild, Me.DisplayRectangle, srcRect, GraphicsUnit.Pixel)
            End If

            ' The font size is Height \ 5. Heights of 4 or less would give size 0, which Font
            ' rejects.
            If Me.Height > 5 And (_NummerEinblenden Or _Bild Is Nothing) Then
                Dim col As Integer
                If _NummerDunkel Then col = 0 Else col = 255
                ' Alpha 96 draws the digits translucent, in black or white.
                Using Schrift As New Font("Arial", Me.Height \ 5, FontStyle.Bold), Pinsel As New SolidBrush(Color.FromArgb(96, col, col, col))
                    e.Graphics.DrawString(_Nummer.ToString, Schrift, Pinsel, 1, 1)
                End Using
            End If
        End If
        ' Omitting the light border once solved lets the tiles merge into one picture.
        If Not _PuzzleIstGeloest Then
            e.Graphics.DrawRectangle(SystemPens.ControlLightLight, Me.DisplayRectangle)
        End If
    End Sub

    Private Sub PuzzleTeil_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Double buffering and redraw on resize avoid flicker and stale images when tiles are
        ' resized.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.DoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
    End Sub
End Class

''' <summary>
''' Drives the real forms as a user does. Protected handlers (OnClick, ProcessCmdKey, ...) are
''' reached by reflection, modal dialogs through a timer that finds them in Application.OpenForms.
''' </summary>
Module Bedienung

    Function Starte() As Puzzle
        Dim f As New Puzzle
        f.Show()
        Application.DoEvents()
        Return f
    End Function

    Function Rufe(ByVal Ziel As Object, ByVal Methode As String, ByVal ParamArray Args() As Object) As Object
        Return Ziel.GetType().GetMethod(Methode, BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic).Invoke(Ziel, Args)
    End Function

    Sub Klicke(ByVal C As Control)
        Rufe(C, "OnClick", EventArgs.Empty)
    End Sub

    Function Teile(ByVal F As Puzzle) As List(Of PuzzleTeil)
        Return F.Controls.OfType(Of PuzzleTeil)().ToList()
    End Function

    Function Teil(ByVal F As Puzzle, ByVal x As Integer, ByVal y As Integer) As PuzzleTeil
        Return Teile(F).Single(Function(T) T.xIndex = x AndAlso T.yIndex = y)
    End Function

    ''' <summary>Paints the tile through its own Paint handler into a bitmap.</summary>
    Function Male(ByVal T As PuzzleTeil) As Bitmap
        Dim B As New Bitmap(T.Width, T.Height)
        Using G As Graphics = Graphics.FromImage(B)
            Rufe(T, "OnPaint", New PaintEventArgs(G, T.ClientRectangle))
        End Using
        Return B
    End Function

    ''' <summary>
    ''' Calls Oeffne, which shows modal dialogs, and hands each modal form that shows to Aktion.
    ''' What Aktion throws, or a dialog left open for 10 s, closes the dialog and fails the test.
    ''' </summary>
    Sub MitDialogen(ByVal Oeffne As Action, ByVal Aktion As Action(Of Form))
        Dim Fehler As Exception = Nothing
        Dim Gesehen As New List(Of Form)
        Dim Ticks As Integer = 0
        Dim Uhr As New Timer With {.Interval = 100}
        AddHandler Uhr.Tick,
            Sub()
                Ticks += 1
                For Each D As Form In Application.OpenForms.OfType(Of Form)().Where(Function(X) X.Modal AndAlso X.Visible).ToList()
                    If Ticks > 100 Then
                        Fehler = New TimeoutException("Dialog blieb offen: " & D.Text)
                        D.Close()
                    ElseIf Not Gesehen.Contains(D) Then
                        Gesehen.Add(D)
                        Try
                            Aktion(D)
                        Catch ex As Exception
                            Fehler = ex
                            D.Close()
                        End Try
                    End If
                Next
            End Sub
        Uhr.Start()
        Try
            Oeffne()
        Finally
            Uhr.Dispose()
        End Try
        If Fehler IsNot Nothing Then Throw New InvalidOperationException("Im Dialog: " & Fehler.Message, Fehler)
    End Sub

    ''' <summary>Opens Datei through Puzzle > Bild öffnen...; returns the text of any message box.</summary>
    Function OeffneBild(ByVal F As Puzzle, ByVal Datei As String) As String
        Dim Meldung As String = Nothing
        MitDialogen(Sub() F.BildOeffnen.PerformClick(),
            Sub(D)
                If D.GetType().Name = "MessageBoxForm" Then
                    Meldung = CStr(D.GetType().GetField("msgbox_text", BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(D))
                    D.Close()
                Else
                    ' The file dialog: type the name into its name box and press Open.
                    D.Controls.OfType(Of ComboBox)().First(Function(C) C.DropDownStyle = ComboBoxStyle.DropDown).Text = Datei
                    D.Controls.OfType(Of Button)().First(Function(B) B.Text = "Open").PerformClick()
                End If
            End Sub)
        Return Meldung
    End Function

    ''' <summary>Part n of the test picture, n = 1 ... 16, row by row.</summary>
    Function Farbe(ByVal n As Integer) As Color
        Return Color.FromArgb(n * 15, 255 - n * 15, 128)
    End Function

    ''' <summary>
    ''' A 60x40 picture for 4x4: its centred square, x 10 to 49, holds parts of 10x10 pixels in
    ''' Farbe(n); the strips beside it are black.
    ''' </summary>
    Function BildDatei() As String
        Dim Datei As String = IO.Path.Combine(IO.Path.GetTempPath(), "puzzle-test.png")
        Using B As New Bitmap(60, 40), G As Graphics = Graphics.FromImage(B)
            G.Clear(Color.Black)
            For n As Integer = 1 To 16
                Using P As New SolidBrush(Farbe(n))
                    G.FillRectangle(P, 10 + ((n - 1) Mod 4) * 10, ((n - 1) \ 4) * 10, 10, 10)
                End Using
            Next
            B.Save(Datei, Imaging.ImageFormat.Png)
        End Using
        Return Datei
    End Function

End Module

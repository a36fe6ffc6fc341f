''' <summary>Forma bazowa programów: pasek górny z przyciskiem opcji i pasek dolny ze statusem.</summary>
Public Class Form_Pusta
    Inherits Form
    Public WithEvents SS_Gorny As New StatusStrip With {.Dock = DockStyle.Top, .SizingGrip = False}
    Public WithEvents SS_Dolny As New StatusStrip
    Public WithEvents TSL_Status As New ToolStripStatusLabel
    Public WithEvents _Form_Opcje As New Button With {.Text = "Opcje", .AutoSize = True, .Font = Control.DefaultFont} ' czcionka paska nie mieści się pod Mono w wysokości przycisku

    Public Sub New()
        SS_Dolny.Items.Add(TSL_Status)
        SS_Gorny.Items.Add(New ToolStripControlHost(_Form_Opcje))
        Controls.Add(SS_Gorny)
        Controls.Add(SS_Dolny)
    End Sub

    Protected Overrides Sub OnLoad(e As EventArgs)
        _Form_Opcje.Location = SS_Gorny.Items(0).Bounds.Location ' przycisk zostaje w pasku, choć projektant pochodnej ustawia mu Location
        ' Jak w .NET: w TableLayoutPanel bez wierszy procentowych wolne miejsce bierze ostatni wiersz (Mono daje je wierszom AutoSize).
        For Each t As TableLayoutPanel In Controls.OfType(Of TableLayoutPanel)()
            If t.RowStyles.Count > 0 AndAlso Not t.RowStyles.Cast(Of RowStyle).Any(Function(w) w.SizeType = SizeType.Percent) Then
                t.RowStyles(t.RowStyles.Count - 1).SizeType = SizeType.Percent
                t.RowStyles(t.RowStyles.Count - 1).Height = 100
            End If
        Next
        MyBase.OnLoad(e)
    End Sub

    Private Sub _Form_Opcje_Click(sender As Object, e As EventArgs) Handles _Form_Opcje.Click
        Using f As New Form_Opcje
            f.ShowDialog(Me)
        End Using
    End Sub
End Class

''' <summary>Okno opcji: parametry połączenia i parametry programu; Zapisz zapisuje zmienione wartości.</summary>
Public Class Form_Opcje
    Inherits Form
    Public DGV As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
        .RowHeadersVisible = False, .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill}
    Public WithEvents Button_Zapisz As New Button With {.Text = "Zapisz", .DialogResult = DialogResult.OK}
    Public Button_Anuluj As New Button With {.Text = "Anuluj", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        Text = "Opcje"
        Size = New Size(700, 450)
        StartPosition = FormStartPosition.CenterScreen
        CancelButton = Button_Anuluj
        DGV.Columns.Add("Parametr", "Parametr")
        DGV.Columns.Add("Wartosc", "Wartość")
        DGV.Columns(0).ReadOnly = True
        DGV.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Dim nazwy As New List(Of String) From {"Serwer_Nazwa", "Serwer_Baza_Akronim", "Serwer_Login", "Serwer_Haslo", "Nakladka_Operator", "Nakladka_Haslo", "Serwer_HASP"}
        For Each p As String() In DGV_Par_Dodatkowe
            nazwy.Add(p(0))
        Next
        For Each n As String In nazwy
            Dim w As String = Rejestr_Odczytaj(n).ToString
            If n.EndsWith("_Haslo") Then w = JK_Kr(w)
            DGV.Rows(DGV.Rows.Add(n, w)).Tag = w
        Next
        Dim p2 As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 35}
        p2.Controls.AddRange({Button_Anuluj, Button_Zapisz})
        Controls.Add(DGV)
        Controls.Add(p2)
    End Sub

    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        DGV.EndEdit()
        For Each r As DataGridViewRow In DGV.Rows
            Dim n As String = r.Cells(0).Value, w As String = If(r.Cells(1).Value, "").ToString
            If w <> r.Tag Then Rejestr_Zapisz(n, If(n.EndsWith("_Haslo"), JK_Kr(w, True), w))
        Next
    End Sub
End Class

''' <summary>Okno statusu: komunikaty przebiegu; zamknięcie przez użytkownika tylko je ukrywa.</summary>
Public Class JK_Form_Status
    Inherits Form
    Public RTB_Opis As New RichTextBox With {.Dock = DockStyle.Fill, .ReadOnly = True}

    Public Sub New()
        Text = "Status"
        Size = New Size(600, 400)
        Controls.Add(RTB_Opis)
        Okno = Me
    End Sub

    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        If e.CloseReason = CloseReason.UserClosing Then e.Cancel = True : Hide()
        MyBase.OnFormClosing(e)
    End Sub
End Class

Public Module Module_Form_Status
    Friend Okno As JK_Form_Status

    ''' <summary>Dopisuje komunikat do ostatnio utworzonego okna statusu i je pokazuje.
    ''' "#C" = błąd (czerwony), "#P" = ostrzeżenie (pomarańczowy), "|" = nowa linia;
    ''' _Wyczysc = najpierw wyczyść okno, _Tytul = nowy tytuł okna.</summary>
    Public Sub Form_Status_Dodaj_Opis(_Opis As String, Optional _Wyczysc As Boolean = False, Optional _Tytul As String = "")
        If Okno Is Nothing OrElse Okno.IsDisposed Then Okno = New JK_Form_Status
        Dim kolor As Color = Color.Black
        If _Opis.StartsWith("#C") Then kolor = Color.Red
        If _Opis.StartsWith("#P") Then kolor = Color.DarkOrange
        If kolor <> Color.Black Then _Opis = _Opis.Substring(2)
        With Okno.RTB_Opis
            If _Wyczysc Then .Clear()
            .SelectionStart = .TextLength
            .SelectionColor = kolor
            .SelectedText = _Opis.Replace("|", vbCrLf) & vbCrLf
        End With
        If _Tytul <> "" Then Okno.Text = _Tytul
        If Not Okno.Visible Then Okno.Show()
        Okno.Refresh()
    End Sub
End Module

Public Module JK_Funkcje_Graficzne
    Public Enum _Tlo
        _Tlo_Uniwersalne_Czerwone
        _Tlo_Uniwersalne_Niebieskie
    End Enum
    Public Enum _Ikona
        _Exclamation
        _Information
    End Enum
    Public Enum _Button_Ikona
        Brak
        OK
    End Enum
End Module

Public Module Module_Komunikat
    ''' <summary>Modalne okno komunikatu ("|" = nowa linia). Przycisk jest, gdy ma tekst lub ikonę;
    ''' z ikoną OK zwraca DialogResult.OK, bez niej kolejno Yes/No/Cancel. _Domyslny = przycisk pod Enter;
    ''' _Szerokosc/_Wysokosc -1 = wg tekstu; _Na_Wierzchu = TopMost.</summary>
    Public Function JK_Komunikat(_Tlo_Okna As _Tlo, _Ikona_Okna As _Ikona, _Tytul As String, _Tekst As String,
            _B1 As String, _B1_Ikona As _Button_Ikona, _B2 As String, _B2_Ikona As _Button_Ikona,
            Optional _Na_Wierzchu As Boolean = False, Optional _Szerokosc As Integer = -1, Optional _Domyslny As DialogResult = DialogResult.OK,
            Optional _Wysokosc As Integer = -1, Optional _B3 As String = "", Optional _B3_Ikona As _Button_Ikona = _Button_Ikona.Brak) As DialogResult
        Using f As New Form With {.Name = "JK_Komunikat", .Text = _Tytul, .TopMost = _Na_Wierzchu, .ShowInTaskbar = False,
                .BackColor = If(_Tlo_Okna = _Tlo._Tlo_Uniwersalne_Czerwone, Color.LightCoral, Color.LightSteelBlue),
                .FormBorderStyle = FormBorderStyle.FixedDialog, .MaximizeBox = False, .MinimizeBox = False, .StartPosition = FormStartPosition.CenterScreen}
            Dim ik As New PictureBox With {.Location = New Point(12, 12), .Size = New Size(32, 32),
                .Image = If(_Ikona_Okna = _Ikona._Exclamation, SystemIcons.Exclamation, SystemIcons.Information).ToBitmap}
            Dim l As New Label With {.Name = "Label_Tekst", .Text = _Tekst.Replace("|", vbCrLf), .AutoSize = True, .Location = New Point(56, 12)}
            f.Controls.AddRange({ik, l})
            Dim r As Size = l.PreferredSize
            f.ClientSize = New Size(If(_Szerokosc > 0, _Szerokosc, Math.Max(r.Width + 70, 300)), If(_Wysokosc > 0, _Wysokosc, r.Height + 60))
            Dim teksty() As String = {_B1, _B2, _B3}, ikony() As _Button_Ikona = {_B1_Ikona, _B2_Ikona, _B3_Ikona}
            Dim wyniki() As DialogResult = {DialogResult.Yes, DialogResult.No, DialogResult.Cancel}
            Dim x As Integer = f.ClientSize.Width - 12
            For i As Integer = 2 To 0 Step -1
                If teksty(i) = "" AndAlso ikony(i) = _Button_Ikona.Brak Then Continue For
                Dim b As New Button With {.Text = If(teksty(i) = "", "OK", teksty(i)), .BackColor = SystemColors.Control,
                    .DialogResult = If(ikony(i) = _Button_Ikona.OK, DialogResult.OK, wyniki(i))}
                x -= b.Width
                b.Location = New Point(x, f.ClientSize.Height - b.Height - 10)
                x -= 6
                f.Controls.Add(b)
                If b.DialogResult = _Domyslny Then f.AcceptButton = b
            Next
            Return f.ShowDialog()
        End Using
    End Function
End Module

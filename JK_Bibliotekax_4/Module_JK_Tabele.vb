Imports System.Data.SqlClient

''' <summary>Baza firmy Optimy (SQL Server). Błędne polecenie trafia do okna statusu
''' (chyba że _Bez_Komunikatu = True); _Czas = limit polecenia w sekundach, 0 = domyślny.</summary>
Public Module Module_JK_Tabele
    Public _Wspolpraca_Z_Optima As Boolean
    Public _Sprawdzac_Wersje As Boolean

    Private Function Polaczenie() As String
        Dim b As New SqlConnectionStringBuilder
        b.DataSource = Rejestr_Odczytaj("Serwer_Nazwa").ToString.Trim
        If b.DataSource = "" Then Throw New ArgumentException("Brak nazwy serwera (Serwer_Nazwa).") ' pusta nazwa czekałaby na limit czasu
        b.InitialCatalog = Rejestr_Odczytaj("Serwer_Baza_Akronim").ToString
        b.UserID = Rejestr_Odczytaj("Serwer_Login").ToString
        b.Password = JK_Kr(Rejestr_Odczytaj("Serwer_Haslo"))
        Return b.ConnectionString
    End Function

    ''' <summary>Łączy się z bazą; gdy się nie da, a _Pytaj = True, otwiera okno opcji i próbuje ponownie.
    ''' _Form.Tag = True po połączeniu, False gdy użytkownik zrezygnuje.</summary>
    Public Sub Ustal_Connection(_Form As Form, _Moduly As String, Optional _Pytaj As Boolean = True)
        Do
            Try
                Using c As New SqlConnection(Polaczenie())
                    c.Open()
                End Using
                _Form.Tag = True
                Exit Sub
            Catch ex As Exception
                _Form.Tag = False
                If Not _Pytaj Then Exit Sub
                Using f As New Form_Opcje
                    f.Text = "Opcje - brak połączenia z bazą: " & ex.Message
                    If f.ShowDialog() <> DialogResult.OK Then Exit Sub
                End Using
            End Try
        Loop
    End Sub

    Private Function Wykonaj(_Sql As String, _Bez_Komunikatu As Boolean, _Czas As Integer, _Akcja As Func(Of SqlCommand, Object)) As Object
        Try
            Using c As New SqlConnection(Polaczenie()), k As New SqlCommand(_Sql, c)
                If _Czas > 0 Then k.CommandTimeout = _Czas
                c.Open()
                Return _Akcja(k)
            End Using
        Catch ex As Exception
            If Not _Bez_Komunikatu Then Form_Status_Dodaj_Opis("#CBłąd SQL: " & ex.Message & "|" & _Sql)
            Return Nothing
        End Try
    End Function

    ''' <summary>Wynik zapytania; przy błędzie pusta tabela.</summary>
    Public Function Tabela_Select(_Pola As String, _Z As String, _Warunek As String, _Sortuj As String, Optional _Bez_Komunikatu As Boolean = False, Optional _Czas As Integer = 0) As DataTable
        Dim sql As String = "SELECT " & _Pola & " FROM " & _Z
        If _Warunek.Trim <> "" Then sql &= " WHERE " & _Warunek
        If _Sortuj.Trim <> "" Then sql &= " ORDER BY " & _Sortuj
        Dim t As DataTable = Wykonaj(sql, _Bez_Komunikatu, _Czas,
            Function(k)
                Dim d As New DataTable
                Using a As New SqlDataAdapter(k)
                    a.Fill(d)
                End Using
                Return d
            End Function)
        Return If(t, New DataTable)
    End Function

    ''' <summary>Dopisuje wiersz i zwraca nowy identyfikator (0 przy błędzie).</summary>
    Public Function Tabela_Insert(_Tabela As String, _Kolumny As String, _Wartosci As String, _Kolumna_ID As String, _Kolumna_ID2 As String, Optional _Bez_Komunikatu As Boolean = False, Optional _Czas As Integer = 0) As Long
        Dim w As Object = Wykonaj("INSERT INTO " & _Tabela & " (" & _Kolumny & ") VALUES (" & _Wartosci & "); SELECT SCOPE_IDENTITY()",
                                  _Bez_Komunikatu, _Czas, Function(k) k.ExecuteScalar())
        Return If(w Is Nothing OrElse IsDBNull(w), 0, CLng(w))
    End Function

    Public Sub Tabela_WykonajPolecenie(_Sql As String, Optional _Bez_Komunikatu As Boolean = False, Optional _Czas As Integer = 0)
        Wykonaj(_Sql, _Bez_Komunikatu, _Czas, Function(k) k.ExecuteNonQuery())
    End Sub
End Module

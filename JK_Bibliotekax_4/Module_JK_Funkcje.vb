Public Module Module_JK_Funkcje
    Public Function JK_Null(_Wartosc As Object, _Domyslna As Object) As Object
        Return If(IsDBNull(_Wartosc), _Domyslna, _Wartosc)
    End Function

    Public Function JK_Nothing(_Wartosc As Object, _Domyslna As Object) As Object
        Return If(_Wartosc Is Nothing, _Domyslna, _Wartosc)
    End Function

    ' Miejsce szyfru producenta (hasło operatora Optimy, "Parametry2"). Z woli właściciela nie ma
    ' tu działającego szyfru ani dekodera: JK_Kr zwraca tekst bez zmian (_Szyfruj: True = szyfruj, False = odszyfruj).
    Public Function JK_Kr(_Tekst As String, Optional _Szyfruj As Boolean = False, Optional _Klucz As String = "") As String
        Return _Tekst
    End Function
End Module

''' <summary>Program działa tylko jako wersja demonstracyjna: licencji nie da się uzyskać,
''' pola zmienia wyłącznie przypisanie w kodzie.</summary>
Public Module Module_JK_Licencja
    Public _Czy_Wersja_Demo As Boolean = True
    Public _Licencja_WersjaNr As Integer = 1
    Public _Licencja_Wersja As String = "Wersja DEMO"

    Public Sub JK_Czy_Demo()
        JK_Komunikat(_Tlo._Tlo_Uniwersalne_Niebieskie, _Ikona._Information, _Licencja_Wersja,
                     "||Funkcja niedostępna w wersji demonstracyjnej programu.||", "", _Button_Ikona.Brak, "", _Button_Ikona.OK)
    End Sub
End Module

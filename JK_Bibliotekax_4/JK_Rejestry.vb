Imports Microsoft.Win32

Public Module JK_Module1
    ''' <summary>Parametry programu {nazwa, wartość domyślna}: lista okna opcji; do pierwszego zapisu parametr czyta się jako domyślny.</summary>
    Public DGV_Par_Dodatkowe As New ArrayList
End Module

''' <summary>
''' Ustawienia w rejestrze bieżącego użytkownika: HKCU\Software\JK_Bibliotekax_4\&lt;nazwa programu&gt;,
''' a przy _Wspolne = True klucz wspólny wszystkich programów HKCU\Software\JK_Bibliotekax_4.
''' </summary>
Public Module JK_Rejestry
    Private Function Klucz(_Wspolne As Boolean) As RegistryKey
        Dim p As String = "Software\JK_Bibliotekax_4"
        If Not _Wspolne Then
            Dim a As Reflection.Assembly = Reflection.Assembly.GetEntryAssembly()
            p &= "\" & If(a Is Nothing, "JK", a.GetName().Name)
        End If
        Return Registry.CurrentUser.CreateSubKey(p)
    End Function

    ''' <summary>Zapisana wartość; bez zapisu: domyślna z DGV_Par_Dodatkowe albo "".</summary>
    Public Function Rejestr_Odczytaj(_Nazwa As String, Optional _Wspolne As Boolean = False) As Object
        Using k As RegistryKey = Klucz(_Wspolne)
            Dim w As Object = k.GetValue(_Nazwa)
            If w IsNot Nothing Then Return w
        End Using
        For Each p As String() In DGV_Par_Dodatkowe
            If p(0) = _Nazwa Then Return p(1)
        Next
        Return ""
    End Function

    ''' <summary>Liczby całkowite zapisują się jako DWORD, reszta jako tekst.</summary>
    Public Sub Rejestr_Zapisz(_Nazwa As String, _Wartosc As Object, Optional _Wspolne As Boolean = False)
        Using k As RegistryKey = Klucz(_Wspolne)
            k.SetValue(_Nazwa, If(_Wartosc Is Nothing OrElse IsDBNull(_Wartosc), "", _Wartosc))
        End Using
    End Sub

    Public Function Rejestr_Czy_jest(_Nazwa As String, Optional _Wspolne As Boolean = False) As Boolean
        Using k As RegistryKey = Klucz(_Wspolne)
            Return k.GetValue(_Nazwa) IsNot Nothing
        End Using
    End Function

    ''' <summary>Folder Optimy ("Sciezka_Optima"); gdy go brak lub nie istnieje, bierze folder
    ''' załadowanego zestawu z typem CDNBase.Application i zapisuje go.</summary>
    Public Function Rejestr_Odczytaj_Sciezka_Optima() As String
        Dim s As String = Rejestr_Odczytaj("Sciezka_Optima").ToString
        If s = "" OrElse Not IO.Directory.Exists(s) Then
            For Each a As Reflection.Assembly In AppDomain.CurrentDomain.GetAssemblies()
                If a.GetType("CDNBase.Application", False) IsNot Nothing Then
                    s = IO.Path.GetDirectoryName(a.Location)
                    Rejestr_Zapisz("Sciezka_Optima", s)
                    Exit For
                End If
            Next
        End If
        Return s
    End Function
End Module

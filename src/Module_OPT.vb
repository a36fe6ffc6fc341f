' Logs into the CDN application through CDNBase.Application and keeps the application, login and
' session objects in module fields that the other routines share. JK_CDN_LogowanieAutomatyczne has
' to succeed first: it builds the operator, password, database and module flags from stored
' settings, creates the application object, logs in and opens a session. The customer routines
' then open their own sessions from JK_OPT_Login, and either create a customer keyed by NIP or
' fall back to the shared !NIEOKREŚLONY! record. Wylogowanie releases the application and clears
' the cached placeholder, so the next login fetches it again.
Imports CDNHlmn
Imports JK_Bibliotekax_4.Module_JK_Funkcje
Imports JK_Bibliotekax_4
Imports System.Runtime.InteropServices

Public Module Module_OPT
    ''' <summary>
    ''' Created here when the module loads, but each login replaces it and Wylogowanie sets it to
    ''' Nothing, so only a successful login leaves a usable object.
    ''' </summary>
    Public JK_OPT_Application As CDNBase.Application = New CDNBase.Application
    ''' <summary>
    ''' Late-bound result of Application.Login; every customer routine calls CreateSession on it, so
    ''' they all need a prior successful login.
    ''' </summary>
    Public JK_OPT_Login As Object
    Public JK_OPT_Sesja As Object
    ''' <summary>
    ''' Cache for the !NIEOKREŚLONY! record, filled on first use and cleared by Wylogowanie.
    ''' </summary>
    Public JK_OPT_Nieokreslony As Object = Nothing

    '-----------------------------------------------------------------------------
    ' Połączenie automatyczne Optima
    '-----------------------------------------------------------------------------
    Public Function JK_CDN_LogowanieAutomatyczne(_Moduly As String, _ComboBox_Bazy_Wielofirmowosc As System.Windows.Forms.ComboBox) As Boolean
        ' Stays False unless every step up to opening the session succeeds; an HASP error or any
        ' exception returns False.
        Dim wynik As Boolean = False
        Module_Form_Status.Form_Status_Dodaj_Opis("Rozpoczynam logowanie do Optimy...")
        Try
            ' The password read on the next line goes through JK_Kr before it reaches Login.
            Dim Logowanie_Login As String = Rejestr_Odczytaj("Nakladka_Operator")
            Dim Logowanie_Haslo As String = JK_Kr(Rejestr_Odczytaj("Nakladka_Haslo"))
            Dim Logowanie_Baza As String = ""

            ' With _Licencja_WersjaNr above 1 and a combo box given, the database is the text
            ' before the first semicolon, e.g. "Firma1;opis" gives "Firma1"; otherwise the stored
            ' acronym loses every "CDN_" occurrence, e.g. "CDN_Firma1" gives "Firma1".
            If _Licencja_WersjaNr > 1 Then
                If Not IsNothing(_ComboBox_Bazy_Wielofirmowosc) Then
                    Dim Tablica() As String = _ComboBox_Bazy_Wielofirmowosc.Text.Split(";")
                    Logowanie_Baza = Tablica(0)
                Else : Logowanie_Baza = Replace(Rejestr_Odczytaj("Serwer_Baza_Akronim"), "CDN_", "")
                End If
            Else : Logowanie_Baza = Replace(Rejestr_Odczytaj("Serwer_Baza_Akronim"), "CDN_", "")
            End If

            Rejestr_Odczytaj_Sciezka_Optima()   ' Sprawdzam ścieżkę, bo jeśli jest w rejestrze, to utworzy licencje na ten enter. Jeżeli nie ma, to przepisze z Optimy
            ' Both the process directory and My.Computer's directory point at the returned path
            ' before the application object below is created.
            Environment.CurrentDirectory = Rejestr_Odczytaj_Sciezka_Optima()
            My.Computer.FileSystem.CurrentDirectory = Rejestr_Odczytaj_Sciezka_Optima()

            ' A fresh object is created for every login, which also restores it after Wylogowanie
            ' has set the field to Nothing.
            JK_OPT_Application = New CDNBase.Application
            If Rejestr_Czy_jest("Serwer_HASP") Then
                Dim Dane1 As String = Rejestr_Odczytaj("Serwer_HASP").ToString.Trim

                If Dane1 <> "" Then
                    JK_OPT_Application.HASPServerCommandLine = Dane1 ' Specyficzny wpis dla klucza HASP serwera = portX@ip[;rezerwa]
                End If
            End If

            ' The module list is written only when the setting does not exist yet, so _Moduly
            ' seeds it on the first run and is ignored afterwards; a blank _Moduly stores an empty
            ' list.
            If Not Rejestr_Czy_jest("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>") Then
                If _Moduly.Trim <> "" Then
                    Rejestr_Zapisz("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>", _Moduly)
                Else : Rejestr_Zapisz("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>", "")
                End If
            End If

            Try
                ' An empty list uses the three-argument Login, which the error text below calls
                ' logging in by the operator's settings.
                If Rejestr_Odczytaj("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>").ToString.Trim <> "" Then
                    ' The whole list is trimmed and uppercased, then split on ";", e.g. "kp;ha+"
                    ' gives KP and HA+; single entries are not trimmed, so "KP; HA" leaves " HA"
                    ' unmatched, and unknown codes are dropped by the Select.
                    Dim _moduly_tablica() As String = Rejestr_Odczytaj("Wymagane moduły Optimy <KB;KB+;HA;HA+;KP;KH;KH+>").ToString.Trim.ToUpper.Split(";")
                    ' Logowanie do Optimy - dostępne listy:
                    'KP - Kasa i Podatki
                    'KH - Księgowość Handlowa
                    'ST - Statystyka
                    'FA - Finanse i Analizy
                    'MAG lub HA - Handel i Analizy 
                    'PK - Produkcja standardowa 
                    'PK+ - Produkcja rozszerzona 
                    'ANL - Magazyny+ lub ANL (Analizy Menedżera) 
                    'CRM - CRM
                    'CRM+ - CRM rozszerzony
                    'KH+ - Księgowość Handlowa rozszerzona
                    'DET - Rejestr Sprzedaży Detalicznej
                    'BIU - Budżet Urzędu
                    'SRW - Serwis
                    'OBD - Obsluga Budynku i Srodkow Trwalych
                    'KB- Księgowość Budzetowa,
                    'KB+- Księgowość Budzetowa +
                    'HA+ - Handel i Analizy rozszerzony

                    Dim _czy_KP As Boolean = False
                    Dim _czy_KH As Boolean = False
                    Dim _czy_ST As Boolean = False
                    Dim _czy_FA As Boolean = False
                    Dim _czy_HA As Boolean = False
                    Dim _czy_PK As Boolean = False
                    Dim _czy_PKplus As Boolean = False
                    Dim _czy_ANL As Boolean = False
                    Dim _czy_CRM As Boolean = False
                    Dim _czy_CRMplus As Boolean = False
                    Dim _czy_KHplus As Boolean = False
                    Dim _czy_DET As Boolean = False
                    Dim _czy_BIU As Boolean = False
                    Dim _czy_OBD As Boolean = False
                    Dim _czy_SRW As Boolean = False
                    Dim _czy_KB As Boolean = False
                    Dim _czy_KBplus As Boolean = False
                    Dim _czy_HAplus As Boolean = False

                    For Each _moduly_pojedyncze As String In _moduly_tablica
                        Select Case _moduly_pojedyncze
                            Case "KP" : _czy_KP = True
                            Case "KH" : _czy_KH = True
                            Case "ST" : _czy_ST = True
                            Case "FA" : _czy_FA = True
                            Case "MAG", "HA" : _czy_HA = True
                            Case "PK" : _czy_PK = True
                            Case "PK+" : _czy_PKplus = True
                            Case "ANL" : _czy_ANL = True
                            Case "CRM" : _czy_CRM = True
                            Case "CRM+" : _czy_CRMplus = True
                            Case "KH+" : _czy_KHplus = True
                            Case "DET" : _czy_DET = True
                            Case "BIU" : _czy_BIU = True
                            Case "SRW" : _czy_SRW = True
                            Case "OBD" : _czy_OBD = True
                            Case "KB" : _czy_KB = True
                            Case "KB+" : _czy_KBplus = True
                            Case "HA+" : _czy_HAplus = True
                        End Select
                    Next

                    ' The flags are positional and their order differs from the declarations (KH+
                    ' third, CRM before ANL, CRM+ last), so any edit must keep this argument
                    ' order.
                    JK_OPT_Login = JK_OPT_Application.Login(Logowanie_Login, Logowanie_Haslo, Logowanie_Baza, _czy_KP, _czy_KH, _czy_KHplus, _czy_ST, _czy_FA, _czy_HA, _czy_PK, _czy_PKplus, _czy_CRM, _czy_ANL, _czy_DET, _czy_BIU, _czy_SRW, _czy_OBD, _czy_KB, _czy_KBplus, _czy_HAplus, _czy_CRMplus)
                Else : JK_OPT_Login = JK_OPT_Application.Login(Logowanie_Login, Logowanie_Haslo, Logowanie_Baza)
                End If

            Catch ex As Exception
                ' Any failure of the module login, including an unknown combination, falls back to
                ' a plain Login; if that one throws too, the outer Catch reports it and the
                ' function returns False.
                If Not IsNothing(ex.InnerException) Then
                    Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd logowania do Optimy - problem z modułami - logowanie wg ustawień operatora! " & vbNewLine & ex.Message & vbNewLine & ex.InnerException.Message)
                Else
                    Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd logowania do Optimy - problem z modułami - logowanie wg ustawień operatora! " & vbNewLine & ex.Message)
                End If
                JK_OPT_Login = JK_OPT_Application.Login(Logowanie_Login, Logowanie_Haslo, Logowanie_Baza)
            End Try

            ' A non-empty HASP description ends the function with False before a session is
            ' opened, even though Login returned.
            If JK_OPT_Application.HASPErrorDesc.Trim <> "" Then
                Module_Form_Status.Form_Status_Dodaj_Opis("#CHASPError (sprawdź w konfiguracji aplikacji ustawienia wymaganych modułów): " & JK_OPT_Application.HASPErrorDesc.Trim)
                Exit Function
            End If

            ' The session is opened only after the HASP check, and success is reported only once
            ' it exists.
            JK_OPT_Sesja = JK_OPT_Login.CreateSession
            wynik = True
            Module_Form_Status.Form_Status_Dodaj_Opis("Logowanie do Optimy poprawne.")
        Catch ex As Exception
            Module_Form_Status.Form_Status_Dodaj_Opis("#CBłąd logowania do Optimy! " & vbNewLine & ex.Message)
        End Try

        Return wynik
    End Function

    Public Sub Wylogowanie()
        ' Every error here is swallowed, so logging out never throws.
        Try
            JK_OPT_Login = Nothing
            ' Clearing the cache makes JK_OPT_Uzyj_KNT_Nieokreslony read the placeholder again
            ' under the next login.
            JK_OPT_Nieokreslony = Nothing
            JK_OPT_Application.UnlockApp()
            JK_OPT_Application = Nothing
            Module_Form_Status.Form_Status_Dodaj_Opis("Wylogowano z Optimy.")
        Catch ex As Exception
        End Try
    End Sub
    '-----------------------------------------------------------------------------
    ' Zwraca kontrahenta !NIEOKREŚLONY!
    '-----------------------------------------------------------------------------
    Public Function JK_OPT_Uzyj_KNT_Nieokreslony(_czy_Dodatkowe As Boolean, _Dodatkowe As String, _NIP As String, _Nazwa As String, _KodPocztowy As String, _Miasto As String, _Ulica As String) As Object
        ' The !NIEOKREŚLONY! record is fetched once per login and cached. Every later call edits and returns
        ' that same object, so a caller keeping an earlier result sees the newest NIP, name and
        ' address.
        If IsNothing(JK_OPT_Nieokreslony) Then
            ' Needs JK_OPT_Login from a successful login; the record is read by its fixed code
            ' through a new session.
            Dim Objekt As Object = JK_OPT_Login.CreateSession
            JK_OPT_Nieokreslony = Objekt.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='" & "!NIEOKREŚLONY!" & "'")
        End If

        Dim Kontrahent As Object = JK_OPT_Nieokreslony
        ' Spaces and dashes are removed, e.g. "123-456 78 90" becomes "1234567890".
        Kontrahent.NipE = _NIP.Replace(" ", "").Replace("-", "").Trim
        ' The trimmed name is cut into three 50-character parts: a 120-character name fills Nazwa1
        ' with 1–50, Nazwa2 with 51–100 and Nazwa3 with 101–120; anything past 150 is dropped.
        Kontrahent.Nazwa1 = Mid(_Nazwa.Trim, 1, 50)
        Kontrahent.Nazwa2 = Mid(_Nazwa.Trim, 51, 50)
        Kontrahent.Nazwa3 = Mid(_Nazwa.Trim, 101, 50)

        ' The flag chooses between the free-text Dodatkowe field alone and the street, postcode
        ' and city fields; the fields not chosen keep their earlier values.
        If _czy_Dodatkowe Then
            Kontrahent.Adres.Dodatkowe = _Dodatkowe.Trim
        Else
            Kontrahent.Adres.Ulica = _Ulica.Trim
            Kontrahent.Adres.KodPocztowyZKreska = _KodPocztowy.Trim
            Kontrahent.Adres.Miasto = _Miasto.Trim
        End If

        ' Nothing is saved here; the caller gets the edited, unsaved placeholder object.
        Return Kontrahent
    End Function
    '-----------------------------------------------------------------------------
    ' Dodaje kontrahenta lub używa kontrahenta !NIEOKREŚLONY!
    '-----------------------------------------------------------------------------
    Public Function JK_OPT_Dodaj_KNT(_czy_Nieokreslony As Boolean, _czy_Dodatkowe As Boolean, _Dodatkowe As String, _NIP As String, _Nazwa As String, _KodPocztowy As String, _Miasto As String, _Ulica As String) As Object
        Dim Objekt As Object
        Dim Kontrahent As Object

        ' The placeholder is used when asked for, when the cleaned NIP is empty, when SprawdzNIP
        ' returns 0, or when any step of the lookup or creation throws.
        If _czy_Nieokreslony Then
            Module_Form_Status.Form_Status_Dodaj_Opis("#PUżyję kontrahenta: !NIEOKREŚLONY!")
            Kontrahent = JK_OPT_Uzyj_KNT_Nieokreslony(_czy_Dodatkowe, _Dodatkowe, _NIP, _Nazwa, _KodPocztowy, _Miasto, _Ulica)
        Else
            ' Cleaned the same way as in the placeholder routine; the raw _NIP is still what gets
            ' passed there.
            Dim _NIP_A As String = _NIP.Replace(" ", "").Replace("-", "").Trim
            If _NIP_A <> "" Then
                Try
                    Objekt = JK_OPT_Login.CreateSession
                    Dim Objekt_Kontrahent As Object = Objekt.CreateObject("CDN.Kontrahenci")
                    ' addNew gives the blank record whose NumerNIP check validates the NIP before
                    ' anything is filled in.
                    Kontrahent = Objekt_Kontrahent.addNew

                    If Kontrahent.NumerNIP.SprawdzNIP("", _NIP_A) = 0 Then
                        Module_Form_Status.Form_Status_Dodaj_Opis("#PBłędny NIP: " & _NIP_A & " !|Akronimem kontrahenta będzie: !NIEOKREŚLONY!")
                        _NIP_A = ""
                        Kontrahent = JK_OPT_Uzyj_KNT_Nieokreslony(_czy_Dodatkowe, _Dodatkowe, _NIP, _Nazwa, _KodPocztowy, _Miasto, _Ulica)
                    Else
                        ' A customer already saved under this NIP is used as it stands.
                        Dim Istniejacy As Object = Nothing
                        Try
                            ' Customers are looked up by code equal to the NIP, with single quotes
                            ' doubled, e.g. "O'K" becomes "O''K"; a failed lookup is swallowed and
                            ' leaves Nothing, which leads to creating a new record.
                            Istniejacy = Objekt_Kontrahent.Item("Knt_Kod='" & _NIP_A.Replace("'", "''") & "'")
                        Catch ex As Exception
                        End Try
                        If Not IsNothing(Istniejacy) Then Return Istniejacy

                        ' The cleaned NIP serves as both the acronym and the NIP, so the lookup
                        ' above finds this record on later calls.
                        Kontrahent.Akronim = _NIP_A
                        Kontrahent.NipE = _NIP_A

                        Kontrahent.Finalny = 0
                        Kontrahent.Nazwa1 = Mid(_Nazwa.Trim, 1, 50)
                        Kontrahent.Nazwa2 = Mid(_Nazwa.Trim, 51, 50)
                        Kontrahent.Nazwa3 = Mid(_Nazwa.Trim, 101, 50)

                        If _czy_Dodatkowe Then
                            Kontrahent.Adres.Dodatkowe = _Dodatkowe.Trim
                        Else
                            Kontrahent.Adres.Ulica = _Ulica.Trim
                            Kontrahent.Adres.KodPocztowyZKreska = _KodPocztowy.Trim
                            Kontrahent.Adres.Miasto = _Miasto.Trim
                        End If

                        ' Save is called on the session that created the record, which stores the
                        ' new customer.
                        Objekt.Save()
                        Module_Form_Status.Form_Status_Dodaj_Opis("#PDodano kontrahenta: " & _Nazwa.Trim & " , NIP: " & _NIP_A)
                        Kontrahent = Objekt.CreateObject("CDN.Kontrahenci").Item("Knt_Kod='" & Kontrahent.Akronim & "'") ' Muszę odczytać rekord raz jeszcze
                    End If

                Catch ex As Exception
                    ' A failure at any point, Save included, still returns the placeholder, so the
                    ' function only returns Nothing if the placeholder lookup itself does.
                    Module_Form_Status.Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta: " & _Nazwa.Trim & " , NIP: " & _NIP_A & "|Użyję kontrahenta: !NIEOKREŚLONY!")
                    Kontrahent = JK_OPT_Uzyj_KNT_Nieokreslony(_czy_Dodatkowe, _Dodatkowe, _NIP, _Nazwa, _KodPocztowy, _Miasto, _Ulica)
                End Try
            Else
                Module_Form_Status.Form_Status_Dodaj_Opis("#PBłąd dodawania kontrahenta (brak NIP-u): " & _Nazwa.Trim & "|Użyję kontrahenta: !NIEOKREŚLONY!")
                Kontrahent = JK_OPT_Uzyj_KNT_Nieokreslony(_czy_Dodatkowe, _Dodatkowe, _NIP, _Nazwa, _KodPocztowy, _Miasto, _Ulica)
            End If
        End If

        Return Kontrahent
    End Function

End Module

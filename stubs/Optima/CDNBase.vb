' Stand-in for Optima's CDNBase COM library: application, login and session objects.
' The HASP licence server always refuses; data lives in the company database named by
' the environment variable CDN_OPTIMA_POLACZENIE (a SqlClient connection string).
Imports System.Data.SqlClient

Namespace CDNBase

    Public Class Application
        Public Property HASPServerCommandLine As String = ""
        Public Property HASPErrorDesc As String = ""

        ' The module flags come in the caller's order (KP, KH, KH+, ST, FA, HA, ...); no licence grants them.
        Public Function Login(Oper As String, Haslo As String, Firma As String, ParamArray Moduly() As Boolean) As Object
            HASPErrorDesc = "Klucz HASP niedostępny: serwer licencji " & If(HASPServerCommandLine = "", "(lokalny)", HASPServerCommandLine) & " odmówił licencji."
            Return New Login
        End Function

        Public Sub UnlockApp()
            ' Nothing is locked: the licence was never granted.
        End Sub
    End Class

    Public Class Login
        Public Function CreateSession() As Object
            Return New Sesja
        End Function
    End Class

    Public Class Sesja
        Friend Obiekty As New List(Of CDNHlmn.Rekord)

        Public Function CreateObject(Nazwa As String, Optional Param As Object = Nothing) As Object
            Select Case Nazwa
                Case "CDN.DokumentyHaMag" : Return New CDNHlmn.DokumentyHaMag(Me)
                Case "CDN.Kontrahenci" : Return New CDNHlmn.Kontrahenci(Me)
            End Select
            Throw New ArgumentException("Nieznany obiekt: " & Nazwa)
        End Function

        Public Sub Save()
            Using cn = Polacz()
                For Each r In Obiekty
                    r.Zapisz(cn)
                Next
            End Using
        End Sub

        Friend Shared Function Polacz() As SqlConnection
            Dim s As String = Environment.GetEnvironmentVariable("CDN_OPTIMA_POLACZENIE")
            If String.IsNullOrEmpty(s) Then Throw New InvalidOperationException("Brak ustawienia CDN_OPTIMA_POLACZENIE")
            Dim cn As New SqlConnection(s)
            cn.Open()
            Return cn
        End Function

        ' Reads the first row matching the caller's SQL condition into r; Nothing when none.
        Friend Function Wczytaj(r As CDNHlmn.Rekord, Filtr As String) As Object
            Using cn = Polacz(), cmd As New SqlCommand("SELECT * FROM " & r.Tabela & " WHERE " & Filtr, cn), rd = cmd.ExecuteReader()
                If Not rd.Read() Then Return Nothing
                For i = 0 To rd.FieldCount - 1
                    r.Pola(rd.GetName(i)) = rd.GetValue(i)
                Next
            End Using
            Obiekty.Add(r)
            Return r
        End Function
    End Class

End Namespace

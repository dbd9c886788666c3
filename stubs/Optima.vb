' STAND-IN for Optima's API objects (COM classes of CDNBase, CDNTwrb1, CDNHeal and CDNSrtb), which
' do not exist on this machine. Plain, but real: a collection's Item(filter) reads the company
' catalog through the SQL Server stand-in and throws when no row matches; AddNew and property sets
' are written at once inside the session's transaction, which Session.Save commits and a logout
' without Save rolls back.

Namespace CDNBase

    Public Class Application

        Public Const Katalog_Konfiguracji As String = "CDN_KNF_Konfiguracja"

        ''' <summary>Logs the operator into the company of that name in the configuration catalog, whose
        ''' database must open.</summary>
        Public Function Login(Operator_Kod As String, Haslo As String, Firma As String) As Login
            Using polaczenie As New SqlClient.SqlConnection("Initial Catalog=" & Katalog_Konfiguracji)
                polaczenie.Open()
                Dim ope As New SqlClient.SqlCommand("SELECT COUNT(*) FROM CDN.Operatorzy WHERE Ope_Kod = @ope AND COALESCE(Ope_Haslo, '') = @haslo", polaczenie)
                ope.Parameters.AddWithValue("@ope", Operator_Kod)
                ope.Parameters.AddWithValue("@haslo", If(Haslo, ""))
                If CInt(ope.ExecuteScalar()) = 0 Then Throw New Exception("Nieprawidłowy operator lub hasło: " & Operator_Kod)
                Dim baza As New SqlClient.SqlCommand("SELECT Baz_NazwaBazy FROM CDN.Bazy WHERE Baz_Nazwa = @firma", polaczenie)
                baza.Parameters.AddWithValue("@firma", Firma)
                Dim katalog As Object = baza.ExecuteScalar()
                If katalog Is Nothing OrElse IsDBNull(katalog) Then Throw New Exception("Brak firmy: " & Firma)
                Using baza_firmy As New SqlClient.SqlConnection("Initial Catalog=" & katalog.ToString)
                    baza_firmy.Open()
                End Using
                Return New Login With {.Katalog = katalog.ToString}
            End Using
        End Function

    End Class

    Public Class Login

        Friend Katalog As String
        Private ReadOnly Sesje As New List(Of AdoSession)

        Public Function CreateSession() As AdoSession
            Dim sesja As New AdoSession(Katalog)
            Sesje.Add(sesja)
            Return sesja
        End Function

        ''' <summary>Ends the login: its sessions are closed, and what they did not save is lost.</summary>
        Public Sub Logout()
            For Each sesja As AdoSession In Sesje
                sesja.Polaczenie.Close()
            Next
            Sesje.Clear()
        End Sub

    End Class

    Public Class AdoSession

        Friend ReadOnly Polaczenie As SqlClient.SqlConnection
        Private W_Transakcji As Boolean

        Friend Sub New(katalog As String)
            Polaczenie = New SqlClient.SqlConnection("Initial Catalog=" & katalog)
            Polaczenie.Open()
        End Sub

        ''' <summary>
        ''' This stub knows only these five ProgIds and throws for any other, whereas Optima's
        ''' session also creates other object kinds, documents among them.
        ''' </summary>
        Public Function CreateObject(ProgId As String, Optional Parametr As Object = Nothing) As Object
            Dim kolekcja As AdoKolekcja
            Select Case ProgId
                Case "CDN.DefAtrybuty" : kolekcja = New CDNTwrb1.DefAtrybuty
                Case "CDN.Towary" : kolekcja = New CDNTwrb1.Towary
                Case "CDN.Kontrahenci" : kolekcja = New CDNHeal.Kontrahenci
                Case "CDN.SrodkiTrwale" : kolekcja = New CDNSrtb.SrodkiTrwale
                Case "CDN.Wyposazenia" : kolekcja = New CDNSrtb.Wyposazenia
                Case Else : Throw New Exception("Nieznany obiekt: " & ProgId)
            End Select
            kolekcja.Sesja = Me
            Return kolekcja
        End Function

        ''' <summary>Writes everything changed in this session since the last Save.</summary>
        Public Sub Save()
            If W_Transakcji Then Wykonaj("COMMIT TRANSACTION", Nothing, False)
            W_Transakcji = False
        End Sub

        Friend Function Wykonaj(sql As String, parametry As Dictionary(Of String, Object), zmienia As Boolean) As Object
            If zmienia And Not W_Transakcji Then
                Wykonaj("BEGIN TRANSACTION", Nothing, False)
                W_Transakcji = True
            End If
            Using polecenie As New SqlClient.SqlCommand(sql, Polaczenie)
                If parametry IsNot Nothing Then
                    For Each p In parametry
                        polecenie.Parameters.AddWithValue("@" & p.Key, p.Value)
                    Next
                End If
                Dim wynik As Object = polecenie.ExecuteScalar()
                Return If(IsDBNull(wynik), Nothing, wynik)
            End Using
        End Function

    End Class

    ''' <summary>The rows of one table; under a parent, those whose columns in Warunki hold the
    ''' parent's key (and, for contractors, the subject type).</summary>
    Public MustInherit Class AdoKolekcja
        Friend Sesja As AdoSession
        Friend ReadOnly Warunki As New Dictionary(Of String, Object)
    End Class

    Public Class AdoCollection(Of T As {AdoObject, New})
        Inherits AdoKolekcja

        Public Function Item(Filtr As Object) As Object
            Dim obiekt As New T With {.Sesja = Sesja}
            Dim sql As String = "SELECT " & obiekt.KolumnaId & " FROM " & obiekt.Tabela & " WHERE "
            For Each w In Warunki
                sql &= w.Key & " = @" & w.Key & " AND "
            Next
            Dim id As Object = Sesja.Wykonaj(sql & "(" & Filtr.ToString & ")", Warunki, False)
            If id Is Nothing Then Throw New Exception("Nie znaleziono obiektu " & obiekt.Tabela & ": " & Filtr.ToString)
            obiekt.ID = CInt(id)
            Return obiekt
        End Function

        Public Function AddNew(Optional Obiekt As Object = Nothing) As Object
            Dim nowy As New T With {.Sesja = Sesja}
            Dim sql As String = "INSERT INTO " & nowy.Tabela & " DEFAULT VALUES"
            If Warunki.Count > 0 Then sql = "INSERT INTO " & nowy.Tabela & " (" & String.Join(", ", Warunki.Keys) & ") VALUES (@" & String.Join(", @", Warunki.Keys) & ")"
            Sesja.Wykonaj(sql, Warunki, True)
            nowy.ID = CInt(Sesja.Wykonaj("SELECT SCOPE_IDENTITY()", Nothing, False))
            Return nowy
        End Function

    End Class

    ''' <summary>One row of a table; its properties read and write the columns Prefiks_Name.</summary>
    Public MustInherit Class AdoObject

        Friend ReadOnly Tabela, KolumnaId, Prefiks As String
        Friend Sesja As AdoSession
        Public Property ID As Integer

        Protected Sub New(tabela As String, kolumnaId As String, prefiks As String)
            Me.Tabela = tabela
            Me.KolumnaId = kolumnaId
            Me.Prefiks = prefiks
        End Sub

        Protected Function Pole(nazwa As String) As Object
            Return Sesja.Wykonaj("SELECT " & Prefiks & "_" & nazwa & " FROM " & Tabela & " WHERE " & KolumnaId & " = @id", New Dictionary(Of String, Object) From {{"id", ID}}, False)
        End Function

        Protected Sub UstawPole(nazwa As String, wartosc As Object)
            Sesja.Wykonaj("UPDATE " & Tabela & " SET " & Prefiks & "_" & nazwa & " = @w WHERE " & KolumnaId & " = @id", New Dictionary(Of String, Object) From {{"w", wartosc}, {"id", ID}}, True)
        End Sub

        ''' <summary>The collection of the rows of another table that belong to this one.</summary>
        Protected Function Podrzedne(Of K As {AdoKolekcja, New})(kolumna As String, Optional kolumna_Typu As String = Nothing) As K
            Dim kolekcja As New K With {.Sesja = Sesja}
            kolekcja.Warunki(kolumna) = ID
            If kolumna_Typu IsNot Nothing Then kolekcja.Warunki(kolumna_Typu) = 1
            Return kolekcja
        End Function

    End Class

End Namespace

Namespace CDNTwrb1

    Public Class DefAtrybut
        Inherits CDNBase.AdoObject

        Public Sub New()
            MyBase.New("CDN.DefAtrybuty", "DeA_DeAId", "DeA")
        End Sub

        Public ReadOnly Property Kod As String
            Get
                Return Pole("Kod").ToString
            End Get
        End Property

        Public ReadOnly Property Format As Integer
            Get
                Return CInt(Pole("Format"))
            End Get
        End Property

        Public ReadOnly Property Zalezny As Integer
            Get
                Return CInt(If(Pole("Zalezny"), 0))
            End Get
        End Property

    End Class

    Public Class DefAtrybuty
        Inherits CDNBase.AdoCollection(Of DefAtrybut)
    End Class

    ''' <summary>An attribute value of a goods item, contractor, fixed asset or equipment item.</summary>
    Public MustInherit Class AtrybutObiektu
        Inherits CDNBase.AdoObject

        Protected Sub New(tabela As String, kolumnaId As String, prefiks As String)
            MyBase.New(tabela, kolumnaId, prefiks)
        End Sub

        Public Property Wartosc As String
            Get
                Return If(Pole("WartoscTxt"), "").ToString
            End Get
            Set(value As String)
                UstawPole("WartoscTxt", value)
            End Set
        End Property

        Public Property DeAID As Integer
            Get
                Return CInt(Pole("DeAId"))
            End Get
            Set(value As Integer)
                UstawPole("DeAId", value)
            End Set
        End Property

        Public WriteOnly Property DefAtrybut As DefAtrybut
            Set(value As DefAtrybut)
                DeAID = value.ID
            End Set
        End Property

    End Class

    Public Class Towar
        Inherits CDNBase.AdoObject

        Public Sub New()
            MyBase.New("CDN.Towary", "Twr_TwrId", "Twr")
        End Sub

        Public ReadOnly Property Atrybuty As TwrAtrybuty
            Get
                Return Podrzedne(Of TwrAtrybuty)("TwA_TwrId")
            End Get
        End Property

    End Class

    Public Class Towary
        Inherits CDNBase.AdoCollection(Of Towar)
    End Class

    Public Class TwrAtrybut
        Inherits AtrybutObiektu

        Public Sub New()
            MyBase.New("CDN.TwrAtrybuty", "TwA_TwAId", "TwA")
        End Sub

        Public Property Zalezny As Integer
            Get
                Return CInt(If(Pole("Zalezny"), 0))
            End Get
            Set(value As Integer)
                UstawPole("Zalezny", value)
            End Set
        End Property

        ''' <summary>The values of a dependent attribute, one per contractor.</summary>
        Public ReadOnly Property TwrKntAtrybuty As TwrKntAtrybuty
            Get
                Return Podrzedne(Of TwrKntAtrybuty)("TKA_TwAId")
            End Get
        End Property

    End Class

    Public Class TwrAtrybuty
        Inherits CDNBase.AdoCollection(Of TwrAtrybut)
    End Class

    Public Class TwrKntAtrybut
        Inherits CDNBase.AdoObject

        Public Sub New()
            MyBase.New("CDN.TwrKntAtrybuty", "TKA_TKAId", "TKA")
        End Sub

        Public Property PodmiotTyp As Integer
            Get
                Return CInt(Pole("PodmiotTyp"))
            End Get
            Set(value As Integer)
                UstawPole("PodmiotTyp", value)
            End Set
        End Property

        Public Property PodmiotID As Integer
            Get
                Return CInt(Pole("PodmiotId"))
            End Get
            Set(value As Integer)
                UstawPole("PodmiotId", value)
            End Set
        End Property

        Public Property Wartosc As String
            Get
                Return If(Pole("WartoscTxt"), "").ToString
            End Get
            Set(value As String)
                UstawPole("WartoscTxt", value)
            End Set
        End Property

    End Class

    Public Class TwrKntAtrybuty
        Inherits CDNBase.AdoCollection(Of TwrKntAtrybut)
    End Class

    Public Class KntAtrybutClass
        Inherits AtrybutObiektu

        Public Sub New()
            MyBase.New("CDN.KntAtrybuty", "KnA_KnAId", "KnA")
        End Sub

    End Class

    Public Class KntAtrybuty
        Inherits CDNBase.AdoCollection(Of KntAtrybutClass)
    End Class

End Namespace

Namespace CDNHeal

    Public Class Kontrahent
        Inherits CDNBase.AdoObject

        Public Sub New()
            MyBase.New("CDN.Kontrahenci", "Knt_KntId", "Knt")
        End Sub

        ''' <summary>The contractor's attributes: subject type 1 (contractor), its id.</summary>
        Public ReadOnly Property Atrybuty As CDNTwrb1.KntAtrybuty
            Get
                Return Podrzedne(Of CDNTwrb1.KntAtrybuty)("KnA_PodmiotId", "KnA_PodmiotTyp")
            End Get
        End Property

    End Class

    Public Class Kontrahenci
        Inherits CDNBase.AdoCollection(Of Kontrahent)
    End Class

End Namespace

Namespace CDNSrtb

    Public Class SrodekTrwalyAtrybut
        Inherits CDNTwrb1.AtrybutObiektu

        Public Sub New()
            MyBase.New("CDN.TrwaleAtrybuty", "SrA_SrAId", "SrA")
        End Sub

        Public Property WypID As Integer
            Get
                Return CInt(Pole("WypID"))
            End Get
            Set(value As Integer)
                UstawPole("WypID", value)
            End Set
        End Property

    End Class

    Public Class SrodekTrwalyAtrybutClass
        Inherits SrodekTrwalyAtrybut
    End Class

    Public Class SrodkiTrwaleAtrybuty
        Inherits CDNBase.AdoCollection(Of SrodekTrwalyAtrybutClass)
    End Class

    Public Class SrodekTrwaly
        Inherits CDNBase.AdoObject

        Public Sub New()
            MyBase.New("CDN.Trwale", "SrT_SrTID", "SrT")
        End Sub

        Public ReadOnly Property Atrybuty As SrodkiTrwaleAtrybuty
            Get
                Return Podrzedne(Of SrodkiTrwaleAtrybuty)("SrA_SrTId")
            End Get
        End Property

    End Class

    Public Class SrodkiTrwale
        Inherits CDNBase.AdoCollection(Of SrodekTrwaly)
    End Class

    Public Class Wyposazenie
        Inherits CDNBase.AdoObject

        Public Sub New()
            MyBase.New("CDN.Wyposazenie", "Wyp_WypID", "Wyp")
        End Sub

        Public ReadOnly Property TrwaleAtrybuty As SrodkiTrwaleAtrybuty
            Get
                Return Podrzedne(Of SrodkiTrwaleAtrybuty)("SrA_WypID")
            End Get
        End Property

    End Class

    Public Class Wyposazenia
        Inherits CDNBase.AdoCollection(Of Wyposazenie)
    End Class

End Namespace

Imports System.Net.Http
Imports System.Web.Script.Serialization

''' <summary>
''' The program's licence, checked with the licence server (My.Settings.LizenzServer). A key that
''' the server accepts as active is saved in My.Settings.
''' </summary>
Public Class Lizenz
    Public ReadOnly Property Ergebnis As ProcessOutcome = ProcessOutcome.Indeterminate
    ''' <summary>
    ''' What the server said of the key; 0 while it said nothing.
    ''' </summary>
    Public ReadOnly Property Status As LicenseStatus

    ''' <summary>
    ''' With True, checks the saved key.
    ''' </summary>
    Public Sub New(Gespeichert As Boolean)
        Me.New(If(Gespeichert, My.Settings.Lizenzschluessel, ""))
    End Sub

    Public Sub New(Schluessel As String)
        If String.IsNullOrEmpty(Schluessel) Then
            Ergebnis = ProcessOutcome.LicenseKeyNotPassedError
            Return
        End If

        Dim Json As New JavaScriptSerializer
        Dim Anfrage = Json.Serialize(New Dictionary(Of String, String) From {
            {"request", LicenseRequestType.Validate.ToString}, {"key", Schluessel}})
        Dim Antwort = New WebClientProcessor(My.Settings.LizenzBenutzer, My.Settings.LizenzPasswort).HttpAction(My.Settings.LizenzServer, HttpMethod.Post, Anfrage)
        If Not Antwort.Success Then
            Ergebnis = ProcessOutcome.WebClientError
            Return
        End If

        Try
            Dim Werte = Json.Deserialize(Of Dictionary(Of String, String))(Antwort.ReturnedString)
            Ergebnis = [Enum].Parse(GetType(ProcessOutcome), Werte("outcome"))
            If Werte.ContainsKey("status") Then Status = [Enum].Parse(GetType(LicenseStatus), Werte("status"))
        Catch ex As Exception
            Ergebnis = ProcessOutcome.AdditionalParametersJsonNonParsable
            Return
        End Try

        If Ist_Lizenziert Then
            My.Settings.Lizenzschluessel = Schluessel
            My.Settings.Save()
        End If
    End Sub

    Public ReadOnly Property Ist_Lizenziert As Boolean
        Get
            Return Ergebnis = ProcessOutcome.Success AndAlso Status = LicenseStatus.Active
        End Get
    End Property

    ''' <summary>
    ''' A few words on the licence, shown after the version.
    ''' </summary>
    Public ReadOnly Property Lizenz_Bezeichnung As String
        Get
            If Ist_Lizenziert Then Return "lizenziert"
            Select Case Ergebnis
                Case ProcessOutcome.LicenseKeyNotPassedError : Return "keine Lizenz"
                Case ProcessOutcome.WebClientError : Return "Lizenz nicht prüfbar"
                Case Else : Return "nicht lizenziert"
            End Select
        End Get
    End Property
End Class

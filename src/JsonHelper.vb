Imports System.IO
Imports System.Runtime.Serialization
Imports System.Runtime.Serialization.Json
Imports System.Text

''' <summary>
''' JSON of the licence request and answer (DataContractJsonSerializer), and their hashes: an MD5
''' over the members other than Hash, in their Order.
''' </summary>
Friend Class JsonHelper

    ''' <summary>
    ''' The request is written by DataContractJsonSerializer into a memory stream and its bytes are
    ''' read back as UTF-8, so the JSON member names and order follow LicenseRequest's data
    ''' contract.
    ''' </summary>
    Friend Shared Function Serialize(ByVal Zapytanie As LicenseRequest) As String
        Using Strumien As New MemoryStream
            Dim Serializer As New DataContractJsonSerializer(GetType(LicenseRequest))
            Serializer.WriteObject(Strumien, Zapytanie)
            Return Encoding.UTF8.GetString(Strumien.ToArray)
        End Using
    End Function

    ''' <summary>
    ''' This reverses Serialize for the answer type; text that is not valid JSON for LicenseResponse
    ''' makes ReadObject throw, and nothing here catches it.
    ''' </summary>
    Friend Shared Function DeSerialize(ByVal Json As String) As LicenseResponse
        Using Strumien As New MemoryStream(Encoding.UTF8.GetBytes(Json))
            Dim Serializer As New DataContractJsonSerializer(GetType(LicenseResponse))
            Return CType(Serializer.ReadObject(Strumien), LicenseResponse)
        End Using
    End Function

    ''' <summary>
    ''' The fields are joined with no separator and the result is stored on the request itself, so
    ''' it must run after every field is set and before Serialize for Hash to travel in the JSON.
    ''' </summary>
    Friend Shared Sub ComputeRequestHash(ByVal Zapytanie As LicenseRequest)
        With Zapytanie
            Zapytanie.Hash = MD5Hash(.Action & .Timestamp & .SessionId & .Application & .AppVersion & .OSVersion &
                                     .CustomerName & .CustomerAddress & .CustomerEmail & .CustomerPhone & .CustomerNip &
                                     .CustomerDbData & .CustomerId & .StationId & .ComputerName & .ComputerLogin & .Remarks)
        End With
    End Sub

    ''' <summary>
    ''' The answer's hash is returned instead of stored, leaving the received Hash as it came.
    ''' </summary>
    Friend Shared Function ComputeResponseHash(ByVal Odpowiedz As LicenseResponse) As String
        With Odpowiedz
            Return MD5Hash(.Result & .License & .LicenseType & .ExpirationDate & .SubscriptionDate & .Description &
                           .DescriptionLink & .UpdateLink & .SessionId & .Password)
        End With
    End Function

End Class

Public Class TDBBase
    'Lista parametri associati ad altri plugins
    Public ThirdPartyData As ThirdPartyDataCollection

    'Restituisce dato associato a plugin modello identificato da "tpm"
    Public Function GetThirdPartyData(tpm As ThirdPartyModel) As ThirdPartyData
        ' Nothing is returned while no data has been added.
        If ThirdPartyData Is Nothing Then
            Return Nothing
        Else
            Return ThirdPartyData.Find(tpm)
        End If
    End Function

    'Aggiunge il dato alla lista dati associati
    Public Sub AddThirdPartyData(data As ThirdPartyData)
        ' The collection is created on first use, passing this object to it.
        If ThirdPartyData Is Nothing Then ThirdPartyData = New ThirdPartyDataCollection(Me)
        ThirdPartyData.Add(data)
    End Sub
End Class

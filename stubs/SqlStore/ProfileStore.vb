' Stand-in for the SQL Server profile database, which can't run here: profiles kept in memory.
Public Class ProfileStore
    Inherits SqlProfileProvider

    Private ReadOnly profiles As New Dictionary(Of String, SettingsPropertyValueCollection)

    Public Overrides Function GetPropertyValues(context As SettingsContext, collection As SettingsPropertyCollection) As SettingsPropertyValueCollection
        If Not profiles.ContainsKey(context("UserName")) Then
            profiles(context("UserName")) = New SettingsPropertyValueCollection
            For Each p As SettingsProperty In collection
                profiles(context("UserName")).Add(New SettingsPropertyValue(p))
            Next
        End If
        ' Returns the stored collection itself, so unsaved edits persist, unlike
        ' SqlProfileProvider's database reads.
        Return profiles(context("UserName"))
    End Function

    Public Overrides Sub SetPropertyValues(context As SettingsContext, collection As SettingsPropertyValueCollection)
        profiles(context("UserName")) = collection
    End Sub
End Class

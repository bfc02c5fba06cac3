''' <summary>
''' Shared helpers: one resets each declared profile property to its default and saves the profile,
''' the other sends a message using the delivery method and pickup folder read from the smtp mail
''' settings.
''' </summary>
Public Class AppGlobal
    Public Shared Sub ClearWebsiteProfileProperties(profile As ProfileBase)
        For Each p As SettingsProperty In ProfileBase.Properties
            profile(p.Name) = p.DefaultValue
        Next
        profile.Save()
    End Sub

    ' Mono's SmtpClient reads only the network settings of Web.config's mailSettings.
    Public Shared Sub SendMail(mail As MailMessage)
        Dim smtp As Net.Configuration.SmtpSection = ConfigurationManager.GetSection("system.net/mailSettings/smtp")
        Using client As New SmtpClient
            client.DeliveryMethod = smtp.DeliveryMethod
            client.PickupDirectoryLocation = smtp.SpecifiedPickupDirectory.PickupDirectoryLocation
            client.Send(mail)
        End Using
    End Sub
End Class

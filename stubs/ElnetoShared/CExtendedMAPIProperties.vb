' Stand-in for the shared library's Extended MAPI helper (ElnetoShared.CExtendedMAPIProperties),
' over the Outlook and Redemption stand-ins.

Public Class CExtendedMAPIProperties

    ''' <summary>The profile owner's SMTP address.</summary>
    Public Function GetCurrentUserSMTPAddress(ByVal olApp As Microsoft.Office.Interop.Outlook.Application) As String
        Return olApp.Session.CurrentUser.Address
    End Function

    ''' <summary>An Exchange address entry's SMTP address.</summary>
    Public Function GetSMTPAddress(ByVal addressEntry As Redemption.AddressEntry) As String
        Return addressEntry.SMTPAddress
    End Function

    ''' <summary>The sender's address of the mail, or "" without one.</summary>
    Public Function GetSenderEmailAddress(ByVal safeMailItem As Redemption.SafeMailItem) As String
        If safeMailItem Is Nothing Then Return ""
        Return safeMailItem.SenderEmailAddress
    End Function

End Class

' Stand-in for Outlook (Microsoft.Office.Interop.Outlook): the enumerations that the add-in uses.

Public Enum OlDefaultFolders
    olFolderDeletedItems = 3
    olFolderOutbox = 4
    olFolderSentMail = 5
    olFolderInbox = 6
    olFolderCalendar = 9
    olFolderTasks = 13
    olFolderDrafts = 16
End Enum

Public Enum OlItemType
    olMailItem = 0
    olAppointmentItem = 1
    olTaskItem = 3
End Enum

Public Enum OlMailRecipientType
    olTo = 1
    olCC = 2
    olBCC = 3
End Enum

Public Enum OlMarkInterval
    olMarkNoDate = 4
End Enum

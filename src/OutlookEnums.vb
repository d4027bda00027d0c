''' <summary>
''' The Outlook enums that gOutlook names, with the values Outlook defines for them.
''' </summary>
Friend Enum OlDefaultFolders
    olFolderJunk = 23
End Enum

Friend Enum OlItemType
    olMailItem = 0
End Enum

Friend Enum OlObjectClass
    olMail = 43
End Enum

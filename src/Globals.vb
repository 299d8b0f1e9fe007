''' <summary>
''' Holds the loaded add-in for the forms, as Office's generated Globals class does.
''' </summary>
Friend NotInheritable Class Globals
    Friend Shared ThisAddIn As ThisAddIn
End Class

''' <summary>
''' An item for list boxes and combo boxes: the list shows its text and the code reads the ID
''' carried with it through ItemData, e.g. New clsItemData("Biodiversity", 1).
''' </summary>
Public Class clsItemData

    Public ItemData As Long
    Public Name As String

    Public Sub New(ByVal NewName As String, ByVal NewItemData As Long)
        Name = NewName
        ItemData = NewItemData
    End Sub

    ' The lists call ToString for the text they show, and the code compares items by it.
    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class

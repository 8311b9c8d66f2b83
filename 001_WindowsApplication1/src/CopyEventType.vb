''' <summary>
''' The fields of a copied event (gCopyEvent), pasted as a new event.
''' </summary>
Public Class CopyEventType

End Class

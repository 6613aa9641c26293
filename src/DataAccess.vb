''' <summary>
''' frmSelectEncounter holds one of these; it reaches the database through its own OLE DB objects.
''' </summary>
Public Class DataAccess
End Class

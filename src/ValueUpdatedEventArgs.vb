''' <summary>
''' Carries the value a dialog reports through its ValueUpdated event.
''' </summary>
Public Class ValueUpdatedEventArgs
    Inherits EventArgs

    Public ReadOnly NewValue As String

    Public Sub New(ByVal sValue As String)
        NewValue = sValue
    End Sub
End Class

''' <summary>
''' Abstract base for entity classes, with a protected constructor that does nothing.
''' </summary>
Public MustInherit Class EntitiesBase

    <DebuggerNonUserCode()> _
    Protected Sub New()
    End Sub

End Class

' Stand-in for the Composite UI Application Block's module start (Microsoft.Practices.CompositeUI.ModuleInit).
Namespace Microsoft.Practices.CompositeUI

    ''' <summary>A module's start: the shell builds it in the module's WorkItem and calls Load.</summary>
    Public MustInherit Class ModuleInit
        Public Overridable Sub Load()
        End Sub
    End Class

End Namespace

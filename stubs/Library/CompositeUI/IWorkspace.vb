' Stand-in for the Composite UI Application Block's workspace contract (Microsoft.Practices.CompositeUI.SmartParts).
Namespace Microsoft.Practices.CompositeUI.SmartParts

    ''' <summary>A place that shows smart parts.</summary>
    Public Interface IWorkspace
        Sub Show(smartPart As Object)
        ''' <summary>Closes the smart part; one the workspace does not hold is ignored.</summary>
        Sub Close(smartPart As Object)
    End Interface

End Namespace

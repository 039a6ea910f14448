' Stand-in for the Composite UI Application Block's and ObjectBuilder's injection and smart part
' markers (Microsoft.Practices.CompositeUI, .SmartParts, Microsoft.Practices.ObjectBuilder).
Namespace Microsoft.Practices.CompositeUI

    ''' <summary>The parameter or property gets the WorkItem's service of its type.</summary>
    <AttributeUsage(AttributeTargets.Parameter Or AttributeTargets.Property)>
    Public Class ServiceDependencyAttribute
        Inherits Attribute
    End Class

End Namespace

Namespace Microsoft.Practices.ObjectBuilder

    ''' <summary>The property gets a new object of its type, built with its injections and added to the WorkItem.</summary>
    <AttributeUsage(AttributeTargets.Property)>
    Public Class CreateNewAttribute
        Inherits Attribute
    End Class

End Namespace

Namespace Microsoft.Practices.CompositeUI.SmartParts

    ''' <summary>Marks a view shown in a workspace.</summary>
    <AttributeUsage(AttributeTargets.Class)>
    Public Class SmartPartAttribute
        Inherits Attribute
    End Class

End Namespace

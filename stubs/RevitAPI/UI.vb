' Stand-in for Revit's API (UI and attributes): Revit is a host program that no registry serves
' and that does not run here. Only what the add-in, its example and its tests call.

Namespace Global.Autodesk.Revit.Attributes

    Public Enum TransactionMode
        Manual
    End Enum

    Public Enum RegenerationOption
        Manual
    End Enum

    Public Enum JournalingMode
        NoCommandData
    End Enum

    <AttributeUsage(AttributeTargets.Class)>
    Public Class TransactionAttribute
        Inherits Attribute
        Public ReadOnly Property Mode As TransactionMode
        Public Sub New(mode As TransactionMode)
            Me.Mode = mode
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class RegenerationAttribute
        Inherits Attribute
        Public ReadOnly Property [Option] As RegenerationOption
        Public Sub New(regenerationOption As RegenerationOption)
            Me.[Option] = regenerationOption
        End Sub
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class JournalingAttribute
        Inherits Attribute
        Public ReadOnly Property Mode As JournalingMode
        Public Sub New(mode As JournalingMode)
            Me.Mode = mode
        End Sub
    End Class
End Namespace

Namespace Global.Autodesk.Revit.UI

    Public Enum Result
        Failed = -1
        Succeeded = 0
        Cancelled = 1
    End Enum

    ''' <summary>
    ''' What the host calls when the user starts a command named in an add-in manifest.
    ''' </summary>
    Public Interface IExternalCommand
        Function Execute(commandData As ExternalCommandData, ByRef message As String, elements As DB.ElementSet) As Result
    End Interface

    ''' <summary>
    ''' What the host hands to a command: the application with its open document.
    ''' </summary>
    Public Class ExternalCommandData
        Public Property Application As UIApplication
    End Class

    Public Class UIApplication
        Public Property ActiveUIDocument As UIDocument
    End Class

    Public Class UIDocument
        Public Property Document As DB.Document
    End Class
End Namespace

''' <summary>
''' Gives screens their route to the ApplicationData service, which this workspace obtains through
''' GetDataService.
''' </summary>
Public NotInheritable Class DataWorkspace
    Inherits Microsoft.LightSwitch.Framework.Client.DataWorkspaceObject

    Public ReadOnly Property ApplicationData As ApplicationData
        Get
            Return GetDataService(Of ApplicationData)()
        End Get
    End Property

End Class

''' <summary>
''' A screen over the product set whose Products collection is built from a lambda that reaches the
''' workspace's ApplicationData products; CreateInstance only constructs it.
''' </summary>
Public Class EditableProductsGrid
    Inherits Microsoft.LightSwitch.Framework.Client.ScreenObject(Of DataWorkspace)

    Public Shared Function CreateInstance() As EditableProductsGrid
        Return New EditableProductsGrid()
    End Function

    Public ReadOnly Property Products As New Microsoft.LightSwitch.Framework.Client.VisualCollection(Of Product)(
        Function() DataWorkspace.ApplicationData.Products, Nothing)

End Class

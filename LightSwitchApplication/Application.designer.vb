<System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")> _
Public NotInheritable Class Application
    Inherits Microsoft.LightSwitch.Framework.Client.ClientApplication(Of Application, Application.DetailsClass, DataWorkspace)

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub New(ByVal applicationDefinition As Microsoft.LightSwitch.Model.IApplicationDefinition)
        MyBase.New(applicationDefinition)
        Microsoft.LightSwitch.Details.Framework.Base.ApplicationDetails(Of Application, DetailsClass).Initialize(Me)
    End Sub

    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Shared Shadows ReadOnly Property Current() As Application
        Get
            Return DirectCast(Microsoft.LightSwitch.Framework.Client.ClientApplication(Of Application, DetailsClass).Current, Application)
        End Get
    End Property

    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")> _
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub ShowEditableScheduleViewApptsGrid()
        CType(Me.Details, Microsoft.LightSwitch.Details.Client.IClientApplicationDetails).InvokeMethod(Me.Details.Methods.ShowEditableScheduleViewApptsGrid)
    End Sub

    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")> _
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub ShowEditableScheduleViewApptsGrid1()
        CType(Me.Details, Microsoft.LightSwitch.Details.Client.IClientApplicationDetails).InvokeMethod(Me.Details.Methods.ShowEditableScheduleViewApptsGrid1)
    End Sub

    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")> _
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    Public Sub ShowEditableProductsGrid()
        CType(Me.Details, Microsoft.LightSwitch.Details.Client.IClientApplicationDetails).InvokeMethod(Me.Details.Methods.ShowEditableProductsGrid)
    End Sub

    <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")> _
    <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
    <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
    Public NotInheritable Class DetailsClass
        Inherits Microsoft.LightSwitch.Details.Framework.Client.ClientApplicationDetails(Of Application, DetailsClass, DetailsClass.PropertySet, DetailsClass.CommandSet, DetailsClass.MethodSet)

        Shared Sub New()
            Dim commandSetCommands As Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass).Entry = CommandSetProperties.ShowEditableScheduleViewApptsGrid
            Dim methodSetMembers As Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass).Entry = MethodSetProperties.ShowEditableScheduleViewApptsGrid
        End Sub

        <System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)> _
        Private Shared ReadOnly __ApplicationEntry As Microsoft.LightSwitch.Details.Framework.Base.ApplicationDetails(Of Application, DetailsClass).Entry = New Microsoft.LightSwitch.Details.Framework.Client.ClientApplicationDetails(Of Application, DetailsClass).Entry(AddressOf __Application_Initialized, AddressOf __Application_LoggedIn)

        Private Shared Sub __Application_Initialized(ByVal a As Application)
        End Sub

        Private Shared Sub __Application_LoggedIn(ByVal a As Application)
        End Sub

        Private _ShowEditableScheduleViewApptsGridMethod As Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass).Data
        Private _ShowEditableScheduleViewApptsGrid1Method As Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass).Data
        Private _ShowEditableProductsGridMethod As Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass).Data
        Private _ShowEditableScheduleViewApptsGridCommand As Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass).Data
        Private _ShowEditableScheduleViewApptsGrid1Command As Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass).Data
        Private _ShowEditableProductsGridCommand As Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass).Data

        Public Sub New()
            MyBase.New()
        End Sub

        Public Shadows ReadOnly Property Properties() As PropertySet
            Get
                Return MyBase.Properties
            End Get
        End Property

        Public Shadows ReadOnly Property Commands() As CommandSet
            Get
                Return MyBase.Commands
            End Get
        End Property

        Public Shadows ReadOnly Property Methods() As MethodSet
            Get
                Return MyBase.Methods
            End Get
        End Property

        Protected Overrides Function CreateScreen(ByVal screenName As String, ByVal ParamArray args() As Object) As Microsoft.LightSwitch.Client.IScreenObject
            Select Case screenName
                Case "EditableScheduleViewApptsGrid"
                    Return EditableScheduleViewApptsGrid.CreateInstance()
                Case "EditableScheduleViewApptsGrid1"
                    Return EditableScheduleViewApptsGrid1.CreateInstance()
                Case "EditableProductsGrid"
                    Return EditableProductsGrid.CreateInstance()
                Case Else
                    Return MyBase.CreateScreen(screenName, args)
            End Select
        End Function

        <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")> _
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Public NotInheritable Class PropertySet
            Inherits Microsoft.LightSwitch.Details.Framework.Client.ClientApplicationPropertySet(Of Application, DetailsClass)

            <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub New()
                MyBase.New()
            End Sub

        End Class

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Friend NotInheritable Class PropertySetProperties
            <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub New()
            End Sub

        End Class

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Public NotInheritable Class CommandSet
            Inherits Microsoft.LightSwitch.Details.Framework.Client.ClientApplicationCommandSet(Of Application, DetailsClass)

            <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub New()
                MyBase.New()
            End Sub

            Public ReadOnly Property ShowEditableScheduleViewApptsGrid() As Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass)
                Get
                    Return MyBase.GetItem(CommandSetProperties.ShowEditableScheduleViewApptsGrid)
                End Get
            End Property

            Public ReadOnly Property ShowEditableScheduleViewApptsGrid1() As Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass)
                Get
                    Return MyBase.GetItem(CommandSetProperties.ShowEditableScheduleViewApptsGrid1)
                End Get
            End Property

            Public ReadOnly Property ShowEditableProductsGrid() As Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass)
                Get
                    Return MyBase.GetItem(CommandSetProperties.ShowEditableProductsGrid)
                End Get
            End Property

        End Class

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Friend NotInheritable Class CommandSetProperties
            <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub New()
            End Sub

            Public Shared ReadOnly ShowEditableScheduleViewApptsGrid As New Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass).Entry( _
                "ShowEditableScheduleViewApptsGrid", _
                AddressOf _ShowEditableScheduleViewApptsGrid_Stub, _
                AddressOf _ShowEditableScheduleViewApptsGrid_CreateExecutableObject)
            Private Shared Sub _ShowEditableScheduleViewApptsGrid_Stub(ByVal c As _
                Microsoft.LightSwitch.Details.Framework.Base.DetailsCallback(Of DetailsClass, Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass).Data), ByVal d As DetailsClass, ByVal sf As Object)
                c(d, d._ShowEditableScheduleViewApptsGridCommand, sf)
            End Sub
            Private Shared Function _ShowEditableScheduleViewApptsGrid_CreateExecutableObject(ByVal d As DetailsClass) As Microsoft.LightSwitch.IExecutable
                Return d.Methods.ShowEditableScheduleViewApptsGrid.CreateInvocation()
            End Function
            Public Shared ReadOnly ShowEditableScheduleViewApptsGrid1 As New Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass).Entry( _
                "ShowEditableScheduleViewApptsGrid1", _
                AddressOf _ShowEditableScheduleViewApptsGrid1_Stub, _
                AddressOf _ShowEditableScheduleViewApptsGrid1_CreateExecutableObject)
            Private Shared Sub _ShowEditableScheduleViewApptsGrid1_Stub(ByVal c As _
                Microsoft.LightSwitch.Details.Framework.Base.DetailsCallback(Of DetailsClass, Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass).Data), ByVal d As DetailsClass, ByVal sf As Object)
                c(d, d._ShowEditableScheduleViewApptsGrid1Command, sf)
            End Sub
            Private Shared Function _ShowEditableScheduleViewApptsGrid1_CreateExecutableObject(ByVal d As DetailsClass) As Microsoft.LightSwitch.IExecutable
                Return d.Methods.ShowEditableScheduleViewApptsGrid1.CreateInvocation()
            End Function
            Public Shared ReadOnly ShowEditableProductsGrid As New Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass).Entry( _
                "ShowEditableProductsGrid", _
                AddressOf _ShowEditableProductsGrid_Stub, _
                AddressOf _ShowEditableProductsGrid_CreateExecutableObject)
            Private Shared Sub _ShowEditableProductsGrid_Stub(ByVal c As _
                Microsoft.LightSwitch.Details.Framework.Base.DetailsCallback(Of DetailsClass, Microsoft.LightSwitch.Details.Framework.Base.ApplicationCommand(Of Application, DetailsClass).Data), ByVal d As DetailsClass, ByVal sf As Object)
                c(d, d._ShowEditableProductsGridCommand, sf)
            End Sub
            Private Shared Function _ShowEditableProductsGrid_CreateExecutableObject(ByVal d As DetailsClass) As Microsoft.LightSwitch.IExecutable
                Return d.Methods.ShowEditableProductsGrid.CreateInvocation()
            End Function
        End Class

        <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")> _
        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Public NotInheritable Class MethodSet
            Inherits Microsoft.LightSwitch.Details.Framework.Client.ClientApplicationMethodSet(Of Application, DetailsClass)

            <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub New()
                MyBase.New()
            End Sub

            Public ReadOnly Property ShowEditableScheduleViewApptsGrid() As Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass)
                Get
                    Return MyBase.GetItem(MethodSetProperties.ShowEditableScheduleViewApptsGrid)
                End Get
            End Property

            Public ReadOnly Property ShowEditableScheduleViewApptsGrid1() As Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass)
                Get
                    Return MyBase.GetItem(MethodSetProperties.ShowEditableScheduleViewApptsGrid1)
                End Get
            End Property

            Public ReadOnly Property ShowEditableProductsGrid() As Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass)
                Get
                    Return MyBase.GetItem(MethodSetProperties.ShowEditableProductsGrid)
                End Get
            End Property

        End Class

        <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
        <System.CodeDom.Compiler.GeneratedCodeAttribute("Microsoft.LightSwitch.BuildTasks.CodeGen", "10.0.0.0")> _
        <System.ComponentModel.EditorBrowsable(System.ComponentModel.EditorBrowsableState.Never)> _
        Friend NotInheritable Class MethodSetProperties
            <System.Diagnostics.DebuggerNonUserCodeAttribute()> _
            Public Sub New()
            End Sub

            Public Shared ReadOnly ShowEditableScheduleViewApptsGrid As New Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass).Entry( _
                "ShowEditableScheduleViewApptsGrid", _
                AddressOf _ShowEditableScheduleViewApptsGrid_Stub, _
                AddressOf _ShowEditableScheduleViewApptsGrid_CanInvoke, _
                AddressOf _ShowEditableScheduleViewApptsGrid_InvokeMethod)
            Private Shared Sub _ShowEditableScheduleViewApptsGrid_Stub(ByVal c As _
                Microsoft.LightSwitch.Details.Framework.Base.DetailsCallback(Of DetailsClass, Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass).Data), ByVal d As DetailsClass, ByVal sf As Object)
                c(d, d._ShowEditableScheduleViewApptsGridMethod, sf)
            End Sub
            Private Shared Function _ShowEditableScheduleViewApptsGrid_CanInvoke(ByVal d As DetailsClass, ByVal args As System.Collections.ObjectModel.ReadOnlyCollection(Of Object), ByVal ex As System.Exception) As System.Exception
                Return If(True, Nothing, ex)
            End Function
            Private Shared Sub _ShowEditableScheduleViewApptsGrid_InvokeMethod(ByVal d As DetailsClass, ByVal args As System.Collections.ObjectModel.ReadOnlyCollection(Of Object))
                Dim handled As Boolean = False
                If (Not handled) Then d.ShowScreen("LightSwitchApplication:EditableScheduleViewApptsGrid", Function() EditableScheduleViewApptsGrid.CreateInstance(), args)
            End Sub
            Public Shared ReadOnly ShowEditableScheduleViewApptsGrid1 As New Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass).Entry( _
                "ShowEditableScheduleViewApptsGrid1", _
                AddressOf _ShowEditableScheduleViewApptsGrid1_Stub, _
                AddressOf _ShowEditableScheduleViewApptsGrid1_CanInvoke, _
                AddressOf _ShowEditableScheduleViewApptsGrid1_InvokeMethod)
            Private Shared Sub _ShowEditableScheduleViewApptsGrid1_Stub(ByVal c As _
                Microsoft.LightSwitch.Details.Framework.Base.DetailsCallback(Of DetailsClass, Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass).Data), ByVal d As DetailsClass, ByVal sf As Object)
                c(d, d._ShowEditableScheduleViewApptsGrid1Method, sf)
            End Sub
            Private Shared Function _ShowEditableScheduleViewApptsGrid1_CanInvoke(ByVal d As DetailsClass, ByVal args As System.Collections.ObjectModel.ReadOnlyCollection(Of Object), ByVal ex As System.Exception) As System.Exception
                Return If(True, Nothing, ex)
            End Function
            Private Shared Sub _ShowEditableScheduleViewApptsGrid1_InvokeMethod(ByVal d As DetailsClass, ByVal args As System.Collections.ObjectModel.ReadOnlyCollection(Of Object))
                Dim handled As Boolean = False
                If (Not handled) Then d.ShowScreen("LightSwitchApplication:EditableScheduleViewApptsGrid1", Function() EditableScheduleViewApptsGrid1.CreateInstance(), args)
            End Sub
            Public Shared ReadOnly ShowEditableProductsGrid As New Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass).Entry( _
                "ShowEditableProductsGrid", _
                AddressOf _ShowEditableProductsGrid_Stub, _
                AddressOf _ShowEditableProductsGrid_CanInvoke, _
                AddressOf _ShowEditableProductsGrid_InvokeMethod)
            Private Shared Sub _ShowEditableProductsGrid_Stub(ByVal c As _
                Microsoft.LightSwitch.Details.Framework.Base.DetailsCallback(Of DetailsClass, Microsoft.LightSwitch.Details.Framework.ApplicationMethod(Of Application, DetailsClass).Data), ByVal d As DetailsClass, ByVal sf As Object)
                c(d, d._ShowEditableProductsGridMethod, sf)
            End Sub
            Private Shared Function _ShowEditableProductsGrid_CanInvoke(ByVal d As DetailsClass, ByVal args As System.Collections.ObjectModel.ReadOnlyCollection(Of Object), ByVal ex As System.Exception) As System.Exception
                Return If(True, Nothing, ex)
            End Function
            Private Shared Sub _ShowEditableProductsGrid_InvokeMethod(ByVal d As DetailsClass, ByVal args As System.Collections.ObjectModel.ReadOnlyCollection(Of Object))
                Dim handled As Boolean = False
                If (Not handled) Then d.ShowScreen("LightSwitchApplication:EditableProductsGrid", Function() EditableProductsGrid.CreateInstance(), args)
            End Sub
        End Class

    End Class

End Class

' Extends the Telerik ScheduleView appointment with a Product reference, keeps that reference when
' copying, and reports a validation error while it is unset. Reads and writes go through the
' object returned by Storage(Of CustomAppointment)(), so the value sits wherever the base class
' keeps its state. Setting a different Product raises a change notification, which the
' OnPropertyChanged override turns into a command requery.
Imports Telerik.Windows.Controls
Imports Telerik.Windows.Controls.ScheduleView
Imports System.ComponentModel

Public Class CustomAppointment
    Inherits Appointment
    Implements IDataErrorInfo

    Private _product As Product

    Public Property Product As Product
        Get
            Return Me.Storage(Of CustomAppointment)()._product
        End Get
        Set(ByVal value As Product)
            Dim storage As CustomAppointment = Me.Storage(Of CustomAppointment)()
            ' Reference comparison means assigning the same instance again raises no notification.
            If Not Object.ReferenceEquals(storage._product, value) Then
                storage._product = value
                Me.OnPropertyChanged(Function() Me.Product)
            End If
        End Set
    End Property

    Public Overrides Function Copy() As IAppointment
        Dim newAppointment As New CustomAppointment()
        newAppointment.CopyFrom(Me)
        Return newAppointment
    End Function

    ''' <summary>
    ''' Product is taken only when other is also a CustomAppointment; base fields are copied
    ''' afterwards.
    ''' </summary>
    Public Overrides Sub CopyFrom(ByVal other As IAppointment)
        Dim customAppointment As CustomAppointment = TryCast(other, CustomAppointment)
        If customAppointment IsNot Nothing Then
            Me.Product = customAppointment.Product
        End If
        MyBase.CopyFrom(other)
    End Sub

#Region "IDataErrorInfo Members"
    Public ReadOnly Property [Error]() As String Implements IDataErrorInfo.Error
        Get
            Return ValidateProduct()
        End Get
    End Property

    Public ReadOnly Property Item(ByVal columnName As String) As String Implements IDataErrorInfo.Item
        Get
            ' Only "Product" is validated; any other column name returns Nothing, meaning no
            ' error.
            Select Case columnName
                Case "Product"
                    Return ValidateProduct()
            End Select
            Return Nothing
        End Get
    End Property

    Private Function ValidateProduct() As String
        If Product Is Nothing Then
            Return "Product cannot be null!"
        End If

        Return Nothing
    End Function

#End Region

    Protected Overrides Sub OnPropertyChanged(ByVal propertyName As String)
        MyBase.OnPropertyChanged(propertyName)
        If propertyName = "Product" Then
            ' Makes WPF re-evaluate command CanExecute states after the Product changes.
            CommandManager.InvalidateRequerySuggested()
        End If
    End Sub

End Class

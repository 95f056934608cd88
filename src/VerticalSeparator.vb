' Presents a framework vertical separator through IVerticalSeparator. Named properties are read
' and written per scenario through VerticalSeparatorWrapper, and pipe connections are handed to
' the shared UnitOperationBase helpers.
Imports FlarenetFramework

Friend Class VerticalSeparator
    Inherits UnitOperationBase(Of FlarenetFramework.VerticalSeparator)
    Implements IVerticalSeparator

#Region " Public Methods "

    Public Sub New(ByVal frameworkVerticalSeparator As FlarenetFramework.VerticalSeparator)
        MyBase.New(frameworkVerticalSeparator)
    End Sub

#End Region

#Region " IVerticalSeparator Interface "

    Public Property PropertyByName( _
     ByVal What As String, _
     Optional ByVal Scen As Object = Nothing) As Object Implements IVerticalSeparator.PropertyByName
        Get
            ' Scen defaults to Nothing and is passed on as it is. The cast to
            ' VerticalSeparatorWrapper throws if another wrapper type was supplied for this
            ' object.
            Return CType(Wrapper, FlarenetFramework.VerticalSeparatorWrapper).PropertyValue(What, Scen)
        End Get
        Set(ByVal value As Object)
            CType(Wrapper, FlarenetFramework.VerticalSeparatorWrapper).PropertyValue(What, Scen) = value
        End Set
    End Property

    ''' <summary>Get the list of valid properties.</summary>
    Public ReadOnly Property PropertyNames() As String() Implements IVerticalSeparator.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    ''' <summary>Connect an upstream pipe or connector.</summary>
    Public Shadows Sub Connect( _
     ByVal ConnectionIdx As fntNodeEnd, _
     ByVal Pipe As IPipe, _
     ByVal PipeConnectionIdx As fntPipeEnd) _
     Implements IVerticalSeparator.Connect

        ' The public Connect shadows the base's private IConnectable.Connect; both lead to
        ' ConnectInternal, so connecting from the pipe side or the node side gives the same
        ' result.
        ConnectInternal(ConnectionIdx, Pipe, PipeConnectionIdx)
    End Sub

    ''' <summary>Disconnect an upstream pipe or connector.</summary>
    Public Shadows Sub Disconnect( _
     ByVal ConnectionIdx As fntNodeEnd) _
     Implements IVerticalSeparator.Disconnect
        DisconnectInternal(ConnectionIdx)
    End Sub

#End Region

End Class

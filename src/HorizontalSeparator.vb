' Presents a framework horizontal separator through IHorizontalSeparator. Named properties are
' read and written per scenario through the separator-specific wrapper, and pipe connections are
' delegated to the shared helpers in UnitOperationBase.
Imports FlarenetFramework

Friend Class HorizontalSeparator
    Inherits UnitOperationBase(Of FlarenetFramework.HorizontalSeparator)
    Implements IHorizontalSeparator

#Region " Public Methods "

    Public Sub New(ByVal frameworkHorizontalSeparator As FlarenetFramework.HorizontalSeparator)
        MyBase.New(frameworkHorizontalSeparator)
    End Sub

#End Region

#Region " IHorizontalSeparator Interface "

    Public Property PropertyByName( _
     ByVal What As String, _
     Optional ByVal Scen As Object = Nothing) As Object Implements IHorizontalSeparator.PropertyByName
        Get
            ' Wrapper is cast to HorizontalSeparatorWrapper to reach the PropertyValue overload
            ' that takes a scenario; the cast throws if another wrapper type was supplied. Scen
            ' defaults to Nothing and is passed through unchanged.
            Return CType(Wrapper, FlarenetFramework.HorizontalSeparatorWrapper).PropertyValue(What, Scen)
        End Get
        Set(ByVal value As Object)
            CType(Wrapper, FlarenetFramework.HorizontalSeparatorWrapper).PropertyValue(What, Scen) = value
        End Set
    End Property

    ''' <summary>Get the list of valid properties.</summary>
    Public ReadOnly Property PropertyNames() As String() Implements IHorizontalSeparator.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    ''' <summary>Connect an upstream pipe or connector.</summary>
    Public Shadows Sub Connect( _
     ByVal ConnectionIdx As fntNodeEnd, _
     ByVal Pipe As IPipe, _
     ByVal PipeConnectionIdx As fntPipeEnd) _
     Implements IHorizontalSeparator.Connect

        ' Shadows hides the base's private IConnectable.Connect; both routes end in
        ' ConnectInternal, so connects started from the pipe side or the node side behave the
        ' same.
        ConnectInternal(ConnectionIdx, Pipe, PipeConnectionIdx)
    End Sub

    ''' <summary>Disconnect an upstream pipe or connector.
    ''' </summary>
    Public Shadows Sub Disconnect( _
     ByVal ConnectionIdx As fntNodeEnd) _
     Implements IHorizontalSeparator.Disconnect

        DisconnectInternal(ConnectionIdx)
    End Sub

#End Region

End Class

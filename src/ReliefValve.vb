' Presents a framework relief valve through IReliefValve. Named properties are read and written
' per scenario through ReliefValveWrapper, and pipe connections go through the shared
' UnitOperationBase helpers.
Imports FlarenetFramework

Friend Class ReliefValve
    Inherits UnitOperationBase(Of FlarenetFramework.ReliefValve)
    Implements IReliefValve

#Region " Public Methods "

    Public Sub New(ByVal frameworkReliefValve As FlarenetFramework.ReliefValve)
        MyBase.New(frameworkReliefValve)
    End Sub

#End Region

#Region " IReliefValve Interface "

    Public Property PropertyByName( _
     ByVal What As String, _
     Optional ByVal Scen As Object = 0) As Object Implements IReliefValve.PropertyByName
        Get
            ' Scen defaults to 0 here rather than Nothing as on the separators, so omitting it
            ' passes the integer 0 to the wrapper. The cast to ReliefValveWrapper throws if
            ' another wrapper type was supplied.
            Return CType(Wrapper, FlarenetFramework.ReliefValveWrapper).PropertyValue(What, Scen)
        End Get
        Set(ByVal value As Object)
            CType(Wrapper, FlarenetFramework.ReliefValveWrapper).PropertyValue(What, Scen) = value
        End Set
    End Property

    ''' <summary>Get the list of valid properties.</summary>
    Public ReadOnly Property PropertyNames() As String() Implements IReliefValve.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    ''' <summary>Connect an upstream pipe or connector.</summary>
    Public Shadows Sub Connect( _
     ByVal ConnectionIdx As fntNodeEnd, _
     ByVal Pipe As IPipe, _
     ByVal PipeConnectionIdx As fntPipeEnd) _
     Implements IReliefValve.Connect

        ConnectInternal(ConnectionIdx, Pipe, PipeConnectionIdx)
    End Sub

    ''' <summary>Disconnect an upstream pipe or connector.</summary>
    Public Shadows Sub Disconnect( _
     ByVal ConnectionIdx As fntNodeEnd) _
     Implements IReliefValve.Disconnect

        ' This reaches the same DisconnectInternal as IConnectable.Disconnect, so both routes
        ' remove the same connection.
        DisconnectInternal(ConnectionIdx)
    End Sub

#End Region

End Class

' Presents a framework orifice plate through IOrificePlate, with read-only named properties taken
' through the base default indexer without any scenario argument, and pipe connect and disconnect
' handled by the shared UnitOperationBase helpers.
Imports FlarenetFramework

Friend Class OrificePlate
    Inherits UnitOperationBase(Of FlarenetFramework.OrificePlate)
    Implements IOrificePlate

#Region " Public Methods "

    Public Sub New(ByVal frameworkOrificePlate As FlarenetFramework.OrificePlate)
        MyBase.New(frameworkOrificePlate)
    End Sub

#End Region

#Region " IOrificePlate Interface "

    Public ReadOnly Property PropertyByName( _
     ByVal What As String) As Object Implements IOrificePlate.PropertyByName
        Get
            ' No scenario is passed, so the lookup goes through the generic wrapper without
            ' casting to a device-specific wrapper type.
            Return Me.PropertyByNameInternal(What)
        End Get
    End Property

    ''' <summary>Get the list of valid properties.</summary>
    Public ReadOnly Property PropertyNames() As String() Implements IOrificePlate.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    ''' <summary>Connect an upstream pipe or connector.</summary>
    Public Shadows Sub Connect( _
     ByVal ConnectionIdx As fntNodeEnd, _
     ByVal Pipe As IPipe, _
     ByVal PipeConnectionIdx As fntPipeEnd) _
     Implements IOrificePlate.Connect

        ' Pipe must be this library's own Pipe class, because ConnectInternal casts it to reach
        ' the framework pipe.
        ConnectInternal(ConnectionIdx, Pipe, PipeConnectionIdx)
    End Sub

    ''' <summary>Disconnect an upstream pipe or connector.
    ''' </summary>
    Public Shadows Sub Disconnect( _
     ByVal ConnectionIdx As fntNodeEnd) _
     Implements IOrificePlate.Disconnect

        DisconnectInternal(ConnectionIdx)
    End Sub

#End Region

End Class

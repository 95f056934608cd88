' Presents a framework tee through ITee, with read-only named properties from the base wrapper and
' pipe connect and disconnect delegated to UnitOperationBase.
Imports FlarenetFramework

Friend Class Tee
    Inherits UnitOperationBase(Of FlarenetFramework.Tee)
    Implements ITee

#Region " Public Methods "

    Public Sub New(ByVal frameworkTee As FlarenetFramework.Tee)
        MyBase.New(frameworkTee)
    End Sub

#End Region

#Region " ITee Interface "

    Public ReadOnly Property PropertyByName( _
     ByVal What As String) As Object Implements ITee.PropertyByName
        Get
            ' Unlike ReliefValve, this accepts no scenario argument and offers no setter.
            Return Me.PropertyByNameInternal(What)
        End Get
    End Property

    ''' <summary>Get the list of valid properties.</summary>
    Public ReadOnly Property PropertyNames() As String() Implements ITee.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    ''' <summary>Connect an upstream pipe or connector.</summary>
    Public Shadows Sub Connect( _
     ByVal ConnectionIdx As fntNodeEnd, _
     ByVal Pipe As IPipe, _
     ByVal PipeConnectionIdx As fntPipeEnd) _
     Implements ITee.Connect

        ' ConnectionIdx names the tee end and PipeConnectionIdx names the pipe end;
        ' ConnectInternal turns both into framework connection positions.
        ConnectInternal(ConnectionIdx, Pipe, PipeConnectionIdx)
    End Sub

    ''' <summary>Disconnect an upstream pipe or connector.</summary>
    Public Shadows Sub Disconnect( _
     ByVal ConnectionIdx As fntNodeEnd) _
     Implements ITee.Disconnect

        DisconnectInternal(ConnectionIdx)
    End Sub

#End Region

End Class

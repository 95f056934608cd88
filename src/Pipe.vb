Imports FlarenetFramework

''' <summary>
''' Wrapper around a framework pipe. Connecting a pipe stores nothing on the pipe side here; the
''' node records the link.
''' </summary>
Friend Class Pipe
    Inherits UnitOperationBase(Of FlarenetFramework.Pipe)
    Implements IPipe

#Region " Public Methods "

    Public Sub New(ByVal frameworkPipe As FlarenetFramework.Pipe)
        MyBase.New(frameworkPipe)
    End Sub

#End Region

#Region " IPipe Interface "

    Public ReadOnly Property PropertyByName( _
     ByVal What As String, _
     Optional ByVal Scen As Object = 0, _
     Optional ByVal Phase As Object = 0, _
     Optional ByVal PipeEnd As Object = 0) As Object Implements IPipe.PropertyByName
        Get
            ' Phase and PipeEnd arrive from COM as Object and are forced to Integer; a value
            ' that cannot convert throws InvalidCastException. The wrapper takes PipeEnd
            ' before Phase.
            Return CType(Wrapper, FlarenetFramework.PipeWrapper).PropertyValue(What, Scen, CInt(PipeEnd), CInt(Phase))
        End Get
    End Property

    ''' <summary>Get the list of valid properties.</summary>
    Public ReadOnly Property PropertyNames() As String() Implements IPipe.PropertyNames
        Get
            Return PropertyNamesInternal
        End Get
    End Property

    ''' <summary>Connect a pipe end to a node.</summary>
    Public Shadows Sub Connect( _
     ByVal ConnectionIdx As fntPipeEnd, _
     ByVal Node As Object, _
     ByVal NodeConnectionIdx As fntNodeEnd) _
     Implements IPipe.Connect

        ' The link is stored by the node's ConnectInternal. Node must implement IConnectable
        ' or the cast throws InvalidCastException.
        CType(Node, IConnectable).Connect(NodeConnectionIdx, Me, ConnectionIdx)
    End Sub

    ''' <summary>Disconnect a pipe end.</summary>
    Public Shadows Sub Disconnect( _
     ByVal ConnectionIdx As fntPipeEnd) _
     Implements IPipe.Disconnect

        ' Removes the connection on the pipe's own framework object only.
        FrameworkObject.RemoveConnectionAt(ConnectionIdx.ToConnectionPosition)
    End Sub

    ''' <summary>Add one or more fittings of the given name.</summary>
    Public Sub AddFitting(ByVal FittingName As String, Optional ByVal Count As Integer = 1) _
     Implements IPipe.AddFitting

        ' A Count of 0 or less adds nothing. Each new fitting is given this pipe as its owner.
        For i As Integer = 1 To Count
            FrameworkObject.Fittings.Add(New FlarenetFramework.Fitting(FrameworkObject, FittingName))
        Next
    End Sub

    ''' <summary>Remove all fittings.</summary>
    Public Sub DeleteAllFittings() Implements IPipe.DeleteAllFittings
        FrameworkObject.Fittings.Clear()
    End Sub

    ''' <summary>Remove a fitting by its index.</summary>
    Public Sub DeleteFittingByIndex(ByVal FittingIndex As Integer) _
     Implements IPipe.DeleteFittingByIndex

        ' FittingIndex is 1-based; 1 removes the first fitting.
        FrameworkObject.Fittings.RemoveAt(FittingIndex - 1)
    End Sub

    ''' <summary>Remove one or more fittings of the given name.</summary>
    Public Sub DeleteFittingByName(ByVal FittingName As String, Optional ByVal Count As Integer = 1) _
     Implements IPipe.DeleteFittingByName

        For i As Integer = 1 To Count
            ' The name match ignores case. Each pass removes the first remaining match, so
            ' Count 2 removes the first two fittings with that name.
            FrameworkObject.Fittings.Remove(FrameworkObject.Fittings.FirstOrDefault(Function(f) String.Compare(f.ItemName, FittingName, True) = 0))
        Next
    End Sub

    ''' <summary>Returns the number of fittings.</summary>
    Public Function GetFittingCount() As Integer Implements IPipe.GetFittingCount
        Return FrameworkObject.Fittings.Count
    End Function

    ''' <summary>Returns the name of a fitting.</summary>
    Public Function GetFittingName(ByVal FittingIndex As Integer) As String _
     Implements IPipe.GetFittingName

        Return FrameworkObject.Fittings(FittingIndex - 1).ItemName
    End Function

    ''' <summary>Returns <c>true</c> if the pipe has fittings; setting it to <c>false</c> removes all fittings.</summary>
    Public Property UseFittings() As Boolean Implements IPipe.UseFittings
        Get
            ' A missing fittings list reads as False rather than throwing.
            Return FrameworkObject.Fittings IsNot Nothing AndAlso FrameworkObject.Fittings.Count > 0
        End Get
        Set(ByVal value As Boolean)
            ' Setting True adds nothing; only False has an effect.
            If Not value Then
                FrameworkObject.Fittings.Clear()
            End If
        End Set
    End Property

#End Region

End Class

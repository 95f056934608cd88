Imports FlarenetFramework

Partial Friend Class Connectors
    Inherits UnitOperationCollectionBase(Of FlarenetFramework.Connector, Connector)
    Implements IConnectors

#Region " Public Methods "

    ''' <summary>
    ''' Collection bound to one case's connectors. Items are created, counted and removed
    ''' through the shared base.
    ''' </summary>
    Public Sub New(ByVal frameworkCase As FlarenetCase)
        MyBase.New(frameworkCase)
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>The add method takes an array of elements and appends them to the
    '''  FrameworkObject.Unit Operations list of the case.</summary>
    ''' <remarks>If the names are omitted then default names are generated for each connector.
    '''  The FrameworkObject.Unit Operations list contains all unit operations (sources, sinks and structural nodes).
    '''  Alternatively if you only need to specify the x-y coordinates a name may be set to Empty or Nothing
    '''  (e.g.: Case.Sinks.Add Array(Nothing, 1000, 2000)).</remarks>
    Public Sub Add( _
     Optional ByVal Name As String = Nothing, _
     Optional ByVal Xcoordinate As Single = Single.Epsilon, _
     Optional ByVal Ycoordinate As Single = Single.Epsilon) _
     Implements IConnectors.Add

        ' Omitted coordinates arrive as Single.Epsilon, the smallest positive Single, not as
        ' 0. A Name of Nothing is passed on as Nothing.
        AddInternal(Name, Xcoordinate, Ycoordinate)
    End Sub

    ''' <summary>Returns the number of items in the collection.</summary>
    Public ReadOnly Property Count() As Integer Implements IConnectors.Count
        Get
            Return CountInternal
        End Get
    End Property

    ''' <summary>Deletes an item from the collection.</summary>
    ''' <remarks>What may either be a name or an index.  Note that deleting unit
    '''  operations results in the complete topology of the case being rearranged,  
    '''  please take this in consideration when writing code which relys on item 
    '''  index.  It is advisable to designate items in the system by names (it
    '''  is the default property).  Deleting Unit Operations may not be undone.</remarks>
    Public Sub Delete(ByVal What As Object) Implements IConnectors.Delete
        ' What may be a name or an index. Deleting can change which item an index refers to,
        ' so names are steadier.
        DeleteInternal(What)
    End Sub

    ''' <summary>Gets an item from the collection.  What is either a string or an
    '''  integer and indicates the Name or Index of the item.</summary>
    Public ReadOnly Property Item(ByVal What As Object) As IConnector Implements IConnectors.Item
        Get
            ' Returned as IConnector so scripts see only the interface members.
            Return ItemInternal(What)
        End Get
    End Property

#End Region

End Class

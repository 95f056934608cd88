Imports FlarenetFramework

Partial Friend Class VerticalSeparators
    Inherits UnitOperationCollectionBase(Of FlarenetFramework.VerticalSeparator, VerticalSeparator)
    Implements IVerticalSeparators

#Region " Public Methods "

    ''' <summary>
    ''' Collection bound to one case's vertical separators, with creation, counting and removal
    ''' in the shared base.
    ''' </summary>
    Public Sub New(ByVal frameworkCase As FlarenetCase)
        MyBase.New(frameworkCase)
    End Sub

#End Region

#Region " Public Methods "

    ''' <summary>The add method takes an array of elements and appends them to the
    '''  FrameworkObject.Unit Operations list of the case.</summary>
    Public Sub Add( _
     Optional ByVal Name As String = Nothing, _
     Optional ByVal Xcoordinate As Single = Single.Epsilon, _
     Optional ByVal Ycoordinate As Single = Single.Epsilon) _
     Implements IVerticalSeparators.Add
        ' Omitted coordinates arrive as Single.Epsilon, the smallest positive Single, not as
        ' 0.
        AddInternal(Name, Xcoordinate, Ycoordinate)
    End Sub

    ''' <summary>Returns the number of items in the collection.</summary>
    Public ReadOnly Property Count() As Integer Implements IVerticalSeparators.Count
        Get
            Return CountInternal
        End Get
    End Property

    ''' <summary>Deletes an item from the collection.</summary>
    Public Sub Delete(ByVal What As Object) Implements IVerticalSeparators.Delete
        ' What may be a name or an index. Deleting can change which item an index refers to.
        DeleteInternal(What)
    End Sub

    ''' <summary>Gets an item from the collection.  What is either a string or an
    '''  integer and indicates the Name or Index of the item.</summary>
    Public ReadOnly Property Item(ByVal What As Object) As IVerticalSeparator Implements IVerticalSeparators.Item
        Get
            ' Returned as IVerticalSeparator so scripts see only the interface members.
            Return ItemInternal(What)
        End Get
    End Property

#End Region

End Class

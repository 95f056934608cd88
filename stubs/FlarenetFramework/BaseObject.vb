' Stand-in for the host framework's base object: a name and a property bag (name -> value) in a
' fixed order. A number not known is -32767.
Imports System.Collections.Specialized
Imports System.Globalization

Public Class Quantity
    Public Const Unknown As Double = -32767
    Public Property Value As Double = Unknown
End Class

Public MustInherit Class BaseObject
    Public Property Name As String
    Private ReadOnly m_Named As Boolean
    Friend ReadOnly Bag As New OrderedDictionary(StringComparer.OrdinalIgnoreCase)

    Protected Sub New(Optional ByVal named As Boolean = True)
        m_Named = named
    End Sub

    Protected Sub AddToBag(ByVal initial As Object, ByVal ParamArray names() As String)
        For Each n In names
            Bag.Add(n, initial)
        Next
    End Sub

    Friend Function PropertyNames() As String()
        Dim names = Bag.Keys.Cast(Of String)()
        If m_Named Then names = {"Name"}.Concat(names)
        Return names.ToArray()
    End Function

    Friend Function HasProperty(ByVal what As String) As Boolean
        Return PropertyNames().Contains(what, StringComparer.OrdinalIgnoreCase)
    End Function

    Friend Function GetProperty(ByVal what As String) As Object
        If Not HasProperty(what) Then Throw New ArgumentException("Unknown property: " & what, "what")
        If String.Compare(what, "Name", True) = 0 AndAlso m_Named Then Return Name
        Return Bag(what)
    End Function

    Friend Sub SetProperty(ByVal what As String, ByVal value As Object)
        Dim converted = Coerce(what, value)
        If String.Compare(what, "Name", True) = 0 AndAlso m_Named Then Name = converted Else Bag(what) = converted
    End Sub

    ''' <summary>Converts a value to the type that the named property holds; an unknown name throws.</summary>
    Friend Function Coerce(ByVal what As String, ByVal value As Object) As Object
        Dim current = GetProperty(what)
        If current Is Nothing OrElse value Is Nothing Then Return value
        Dim t = current.GetType()
        If t.IsEnum Then
            If TypeOf value Is String Then Return [Enum].Parse(t, CStr(value))
            Return [Enum].ToObject(t, value)
        End If
        Return Convert.ChangeType(value, t, CultureInfo.InvariantCulture)
    End Function
End Class

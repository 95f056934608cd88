' Stand-in for the host framework's components: library components take their data from the
' component library that XmlUtility loads; hypotheticals start with MolWt and NBP unknown.
Imports System.Xml.Linq

Public Class Component
    Inherits BaseObject

    Friend Property IsHypothetical As Boolean

    Public Sub New(ByVal hypothetical As Boolean, ByVal name As String)
        AddToBag(0, "ID")
        AddToBag(Quantity.Unknown, "MolWt", "NBP")
        IsHypothetical = hypothetical
        Me.Name = name
        If Not hypothetical AndAlso name IsNot Nothing Then TakeLibraryEntry(ComponentLibrary.Find(Function(e) String.Compare(CStr(e.@Name), name, True) = 0, name))
    End Sub

    ''' <summary>Setting it on a library component made with no name takes that library entry.</summary>
    Public Property ID As Integer
        Get
            Return CInt(Bag("ID"))
        End Get
        Set(ByVal value As Integer)
            If Not IsHypothetical AndAlso Name Is Nothing Then
                TakeLibraryEntry(ComponentLibrary.Find(Function(e) CInt(e.@ID) = value, value.ToString()))
            Else
                Bag("ID") = value
            End If
        End Set
    End Property

    Public Property MolWt As Double
        Get
            Return CDbl(Bag("MolWt"))
        End Get
        Set(ByVal value As Double)
            Bag("MolWt") = value
        End Set
    End Property

    Public Property NBP As Double
        Get
            Return CDbl(Bag("NBP"))
        End Get
        Set(ByVal value As Double)
            Bag("NBP") = value
        End Set
    End Property

    Private Sub TakeLibraryEntry(ByVal entry As XElement)
        Name = entry.@Name
        Bag("ID") = CInt(entry.@ID)
        MolWt = Double.Parse(entry.@MolWt, Globalization.CultureInfo.InvariantCulture)
        NBP = Double.Parse(entry.@NBP, Globalization.CultureInfo.InvariantCulture)
    End Sub

    Public Sub Clear()
        MolWt = Quantity.Unknown
        NBP = Quantity.Unknown
    End Sub

    ''' <summary>Estimates an unknown MolWt from a known NBP, or the reverse, by the n-alkane
    ''' correlation of Riazi and Al-Sahhaf (1996): NBP[K] = 1070 - exp(6.98291 - 0.02013 * MolWt^(2/3)).
    ''' Returns whether it estimated anything.</summary>
    Public Function EstimateUnknown() As Boolean
        If MolWt = Quantity.Unknown AndAlso NBP <> Quantity.Unknown Then
            MolWt = ((6.98291 - Math.Log(1070 - NBP)) / 0.02013) ^ 1.5
            Return True
        ElseIf NBP = Quantity.Unknown AndAlso MolWt <> Quantity.Unknown Then
            NBP = 1070 - Math.Exp(6.98291 - 0.02013 * MolWt ^ (2 / 3))
            Return True
        End If
        Return False
    End Function

    Public Sub ValidateHypoData()
        If IsHypothetical AndAlso (MolWt = Quantity.Unknown OrElse NBP = Quantity.Unknown) Then
            Throw New Exceptions.DataInvalidException("Hypothetical " & Name & " needs MolWt and NBP")
        End If
    End Sub
End Class

''' <summary>The component library, loaded by XmlUtility.AddAllDatabaseConnections.</summary>
Friend Class ComponentLibrary
    Friend Shared Entries As List(Of XElement)

    Friend Shared Sub Load()
        Using stream = GetType(ComponentLibrary).Assembly.GetManifestResourceStream("ComponentLibrary.xml")
            Entries = XDocument.Load(stream).Root.Elements("Component").ToList()
        End Using
    End Sub

    Friend Shared Function Find(ByVal match As Func(Of XElement, Boolean), ByVal what As String) As XElement
        If Entries Is Nothing Then Throw New InvalidOperationException("The component database is not connected")
        Dim entry = Entries.FirstOrDefault(match)
        If entry Is Nothing Then Throw New ArgumentException("No library component " & what)
        Return entry
    End Function
End Class

' Stand-in for the host framework's file formats: one XML layout serves case files and the
' exports and imports of every file type (Excel, Access and XML alike).
Imports System.Globalization
Imports System.IO
Imports System.Xml.Linq

Friend Class CaseFile
    Friend Const Layout As String = "FlarenetStandIn-1"
    Friend Shared ReadOnly AllKinds As String() = {"Pipe", "FlowBleed", "Connector", "ControlValve", "HorizontalSeparator",
        "OrificePlate", "ReliefValve", "Tee", "FlareTip", "VerticalSeparator", "Component"}

    ''' <summary>Writes the case's items of the given kinds, with its solver mode and scenarios.</summary>
    Friend Shared Sub Write(ByVal theCase As FlarenetCase, ByVal fileName As String, ByVal kinds As IEnumerable(Of String), ByVal fileType As String)
        Dim uos = theCase.UnitOperations.Where(Function(u) kinds.Contains(u.GetType().Name)).ToList()
        Dim comps = If(kinds.Contains("Component"), theCase.GetComponents().ToList(), New List(Of Component))
        Dim items = uos.Cast(Of BaseObject)().Concat(comps).ToList()
        Dim root = New XElement("FlarenetCase", New XAttribute("Layout", Layout), New XAttribute("FileType", fileType),
            New XAttribute("Units", theCase.Units),
            New XElement("Solver", BagElements(theCase.CurrentSolver)),
            New XElement("Scenarios", theCase.GetScenarios().Select(Function(s) New XElement("Scenario",
                New XAttribute("Name", s.Name), New XAttribute("Current", s Is theCase.CurrentScenario), New XAttribute("Dirty", s.Dirty),
                s.Values.Where(Function(v) items.Contains(v.Key)).SelectMany(Function(v) v.Value.Select(Function(p) New XElement("Value",
                    New XAttribute("Kind", v.Key.GetType().Name), New XAttribute("Item", v.Key.Name),
                    New XAttribute("Name", p.Key), New XAttribute("Value", Text(p.Value))))),
                s.Results.Select(Function(r) New XElement("Result", New XAttribute("SegmentName", r.SegmentName),
                    r.Quantities().Select(Function(q) New XElement("Quantity", New XAttribute("Name", q.Key), New XAttribute("Value", Text(q.Value.Value))))))))),
            New XElement("Components", comps.Select(Function(c) New XElement("Component",
                New XAttribute("Name", c.Name), New XAttribute("Hypothetical", c.IsHypothetical), BagElements(c)))),
            New XElement("UnitOperations", uos.Select(Function(u) New XElement("UnitOperation",
                New XAttribute("Kind", u.GetType().Name), New XAttribute("Name", u.Name), BagElements(u),
                If(TryCast(u, Pipe)?.Fittings, New List(Of Fitting)).Select(Function(f) New XElement("Fitting", New XAttribute("Name", f.ItemName))),
                If(TryCast(u, FlareTip)?.Curves, New List(Of DpCurve)).Select(Function(c) New XElement("Curve", New XAttribute("MolWt", Text(c.MolWt)),
                    c.Points.Select(Function(pt) New XElement("Point", New XAttribute("MassFlow", Text(pt.MassFlow.Value)), New XAttribute("PresDrop", Text(pt.PresDrop.Value)))))),
                u.Connections.Where(Function(c) c IsNot Nothing AndAlso uos.Contains(c.UnitOperation)).Select(Function(c) New XElement("Connection",
                    New XAttribute("Position", CType(Array.IndexOf(u.Connections, c), ConnectionPosition)),
                    New XAttribute("Kind", c.UnitOperation.GetType().Name), New XAttribute("To", c.UnitOperation.Name),
                    New XAttribute("ToPosition", c.Position)))))))
        root.Save(fileName)
    End Sub

    ''' <summary>Reads a file of this layout; a missing file or one of another layout throws.</summary>
    Friend Shared Function Open(ByVal fileName As String) As XElement
        Dim root = XDocument.Load(fileName).Root
        If root.Name <> "FlarenetCase" OrElse root.@Layout <> Layout Then Throw New InvalidDataException(fileName & " is not a file of this layout")
        Return root
    End Function

    Friend Shared Function Items(ByVal root As XElement, ByVal kinds As IEnumerable(Of String)) As IEnumerable(Of XElement)
        Return root.Element("UnitOperations").Elements().Concat(root.Element("Components").Elements()).
            Where(Function(e) kinds.Contains(If(e.@Kind, e.Name.LocalName)))
    End Function

    ''' <summary>Reads a case file into a new case.</summary>
    Friend Shared Function Read(ByVal fileName As String) As FlarenetCase
        Dim root = Open(fileName)
        Dim theCase As New FlarenetCase With {.Units = CType([Enum].Parse(GetType(Common.en_Units), root.@Units), Common.en_Units)}
        ReadBag(theCase.CurrentSolver, root.Element("Solver"))
        For Each e In root.Element("Scenarios").Elements()
            Dim s As New Scenario With {.Name = e.@Name, .Dirty = CBool(e.@Dirty)}
            theCase.GetScenarios().Add(s)
            If CBool(e.@Current) Then theCase.CurrentScenario = s
            For Each r In e.Elements("Result")
                Dim res As New Result With {.SegmentName = r.@SegmentName}
                Dim quantities = res.Quantities()
                For Each q In r.Elements()
                    quantities(q.@Name).Value = Number(q.@Value)
                Next
                s.Results.Add(res)
            Next
        Next
        Load(theCase, root, AllKinds)
        Return theCase
    End Function

    ''' <summary>Puts the items of the given kinds into the case, updating one of the same kind and
    ''' name rather than adding it twice, then restores their links and their values in the
    ''' case's scenarios of the same names.</summary>
    Friend Shared Sub Load(ByVal theCase As FlarenetCase, ByVal root As XElement, ByVal kinds As IEnumerable(Of String))
        Dim loaded As New Dictionary(Of XElement, UnitOperationBase)
        For Each e In Items(root, kinds)
            Dim item = Find(theCase, If(e.@Kind, "Component"), e.@Name)
            If e.@Kind Is Nothing Then
                If item Is Nothing Then
                    item = New Component(True, e.@Name) With {.IsHypothetical = CBool(e.@Hypothetical)}
                    theCase.GetComponents().Add(DirectCast(item, Component))
                End If
            Else
                If item Is Nothing Then item = theCase.UnitOpManager.CreateNewUnitOperationObject(KindType(e.@Kind), e.@Name)
                loaded(e) = DirectCast(item, UnitOperationBase)
                ReadParts(item, e)
            End If
            ReadBag(item, e)
        Next
        For Each entry In loaded
            For Each c In entry.Key.Elements("Connection")
                Dim other = TryCast(Find(theCase, c.@Kind, c.@To), UnitOperationBase)
                If other IsNot Nothing Then entry.Value.AddConnection(ParsePosition(c.@Position), New ConnectionInfo(ParsePosition(c.@ToPosition), other))
            Next
        Next
        For Each e In root.Element("Scenarios").Elements()
            Dim s = theCase.GetScenarios().FirstOrDefault(Function(scen) String.Compare(scen.Name, e.@Name, True) = 0)
            For Each v In e.Elements("Value").Where(Function(value) s IsNot Nothing AndAlso kinds.Contains(value.@Kind))
                s.SetValue(Find(theCase, v.@Kind, v.@Item), v.@Name, v.@Value)
            Next
        Next
    End Sub

    Private Shared Sub ReadParts(ByVal item As BaseObject, ByVal e As XElement)
        Dim p = TryCast(item, Pipe)
        If p IsNot Nothing Then
            p.Fittings.Clear()
            p.Fittings.AddRange(e.Elements("Fitting").Select(Function(f) New Fitting(p, f.@Name)))
        End If
        Dim tip = TryCast(item, FlareTip)
        If tip IsNot Nothing Then
            tip.Curves.Clear()
            For Each c In e.Elements("Curve")
                Dim curve As New DpCurve(tip) With {.MolWt = Number(c.@MolWt)}
                For Each pt In c.Elements("Point")
                    Dim point As New DpCurvePt(curve)
                    point.MassFlow.Value = Number(pt.@MassFlow)
                    point.PresDrop.Value = Number(pt.@PresDrop)
                    curve.Points.Add(point)
                Next
                tip.Curves.Add(curve)
            Next
        End If
    End Sub

    Private Shared Function Find(ByVal theCase As FlarenetCase, ByVal kind As String, ByVal name As String) As BaseObject
        Dim candidates As IEnumerable(Of BaseObject) = theCase.UnitOperations
        If kind = "Component" Then candidates = theCase.GetComponents()
        Return candidates.FirstOrDefault(Function(o) o.GetType().Name = kind AndAlso String.Compare(o.Name, name, True) = 0)
    End Function

    Private Shared Function KindType(ByVal kind As String) As Type
        Return GetType(CaseFile).Assembly.GetType(GetType(CaseFile).Namespace & "." & kind, True)
    End Function

    Private Shared Function ParsePosition(ByVal text As String) As ConnectionPosition
        Return CType([Enum].Parse(GetType(ConnectionPosition), text), ConnectionPosition)
    End Function

    Private Shared Function BagElements(ByVal obj As BaseObject) As IEnumerable(Of XElement)
        Return obj.Bag.Keys.Cast(Of String)().Select(Function(k) New XElement("Property", New XAttribute("Name", k), New XAttribute("Value", Text(obj.Bag(k)))))
    End Function

    Private Shared Sub ReadBag(ByVal obj As BaseObject, ByVal e As XElement)
        For Each p In e.Elements("Property")
            obj.Bag(p.@Name) = obj.Coerce(p.@Name, p.@Value)
        Next
    End Sub

    Private Shared Function Text(ByVal value As Object) As String
        If TypeOf value Is Double Then Return CDbl(value).ToString("R", CultureInfo.InvariantCulture)
        Return Convert.ToString(value, CultureInfo.InvariantCulture)
    End Function

    Private Shared Function Number(ByVal text As String) As Double
        Return Double.Parse(text, CultureInfo.InvariantCulture)
    End Function
End Class

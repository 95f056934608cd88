Option Strict On
Option Explicit On
Imports System.Runtime.InteropServices
Imports System.Reflection
Imports System.Diagnostics
Imports System.IO
Imports System.ComponentModel
Imports FlarenetFramework

''' <summary>
''' The three GUIDs form this class's COM identity, and ComClass uses them to generate its class,
''' interface and events interface.
''' </summary>
<ComClass(V120Application.ClassId, V120Application.InterfaceId, V120Application.EventsId)>
Public Class V120Application
    Inherits ReferenceCountedObject
    Implements IDisposable

#Region "COM GUIDs"
    ' These  GUIDs provide the COM identity for this class 
    ' and its COM interfaces. If you change them, existing 
    ' clients will no longer be able to access the class.
    Public Const ClassId As String = Guids.ApplicationClassId
    Public Const InterfaceId As String = Guids.ApplicationInterfaceId
    Public Const EventsId As String = Guids.ApplicationEventsId
#End Region

#Region "COM Registration"
    ' These routines perform the additional COM registration needed by 
    ' the service

    <ComRegisterFunction(), EditorBrowsable(EditorBrowsableState.Never)>
    Public Shared Sub Register(ByVal t As Type)
        ' Called by regasm during registration. The message is printed to the console and the
        ' exception is thrown again, so registration fails instead of leaving a half-registered
        ' server.
        Try
            COMHelper.RegasmRegisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub

    <ComUnregisterFunction(), EditorBrowsable(EditorBrowsableState.Never)>
    Public Shared Sub Unregister(ByVal t As Type)
        ' Mirrors Register for regasm /unregister. A failure is printed and then thrown again.
        Try
            COMHelper.RegasmUnregisterLocalServer(t)
        Catch ex As Exception
            Console.WriteLine(ex.Message)
            Throw ex
        End Try
    End Sub
#End Region

#Region "Class Member Methods"
    Sub New()
        ' A COM client's create call fails with LicenseException when Initialize returns False.
        ' The database and case setup below is skipped in that case.
        If Not FlarenetApplication.Initialize() Then Throw New System.ComponentModel.LicenseException(GetType(V120Application))

        ' If Flarenet is running 64 bit then we must ensure the correct 64 or 32 bit database
        ' connectivity is being used.
        If (Not XmlUtility.Test64BitDBConnectivity()) Then XmlUtility.SwitchTo32BitDataAccess()

        ' Flarenet uses a database for storing component data which is loaded at runtime
        ' and must be loaded or modifications saved
        ' plus it needs access to system configuration information
        XmlUtility.AddAllDatabaseConnections()

        ' This runs after all database connections are added, so the new case can load component
        ' data. The wrappers stay Nothing until OpenModel or DoImport builds them, or until RunModel
        ' builds the solver's.
        FlarenetApplication.Instance.CreateNewCase(False)
    End Sub
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' The isDisposed guard means cleanup runs once, even if both Quit and Dispose are called.
        If Not Me.isDisposed Then
            If disposing Then
                ' The file is closed before the database connections and the framework are shut
                ' down, so any saves made during close can still reach the database.
                FlarenetApplication.Instance.CloseFile()
                XmlUtility.CloseAllDatabaseConnections()
                'NOTE: Comment out, if the COM server should stay running
                'See also Quit, should you want the server to exit if the last COM client releases the object.
                FlarenetApplication.Terminate(True)
                GC.Collect()
            End If
        End If
        Me.isDisposed = True
    End Sub
    <ComVisible(False)>
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Me.Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region


#Region "V120Application"
    <ComVisible(True)>
    Public Sub LaunchFlarenet(Optional ByVal fileName As String = "")
        ' The framework is terminated before the desktop program starts. fileName, quoted so that
        ' spaces keep it whole, is passed as its one argument; it is empty by default.
        FlarenetApplication.Terminate(True)

        ' Path.ChangeExtension("NorneRex", "exe") gives "NorneRex.exe", which is looked for in the
        ' folder of this assembly.
        Dim pathName As String = Path.ChangeExtension("NorneRex", "exe")
        pathName = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location), pathName)

        Process.Start(pathName, If(String.IsNullOrEmpty(fileName), fileName, """" & fileName & """"))
    End Sub
    <ComVisible(True)>
    Public Sub Quit()
        Me.Dispose(True)
    End Sub
    <ComVisible(True)>
    Public Sub OpenModel(ByVal FileName As System.String)
        ' The current file is closed before the next one is opened.
        FlarenetApplication.Instance.CloseFile()
        FlarenetApplication.Instance.OpenFile(FileName)
        Dim theCase = FlarenetApplication.Instance.CurrentCase
        ' The wrappers are built on a case object, so they are rebuilt for each newly opened case.
        ' Otherwise they would keep pointing at the previous case.
        Me.m_Nodes = New Nodes(New Bleeds(theCase), New Connectors(theCase), New ControlValves(theCase), New HorizontalSeparators(theCase), New OrificePlates(theCase),
                                  New ReliefValves(theCase), New Tees(theCase), New Tips(theCase), New VerticalSeparators(theCase))
        Me.m_Pipes = New Pipes(theCase)
        Me.m_Components = New Components(theCase)
        Me.m_Scenarios = New Scenarios(theCase)
        Me.m_Solver = New Solver(FlarenetApplication.Instance.GetSolver())
    End Sub
    <ComVisible(True)>
    Public Sub RunModel()
        ' Nothing runs when no case exists. Before OpenModel or DoImport, the solver wrapper is
        ' built here on the case that the constructor made.
        If FlarenetApplication.Instance.IsCaseExists Then
            If Me.m_Solver Is Nothing Then Me.m_Solver = New Solver(FlarenetApplication.Instance.GetSolver())
            Me.m_Solver.Start()
        End If
    End Sub
    <ComVisible(True)>
    Public Sub SaveModel(ByVal FileName As System.String)
        FlarenetApplication.Instance.SaveToFile(FileName)
    End Sub

    <ComVisible(True)>
    Public Function DoExport(ByVal exType As exportType, ByVal source As System.String, ByVal Definition As System.String, ByVal Flag As System.Int32) As System.Int32
        ' The result is 0 on success and 1 when the file name has no extension, so nothing is
        ' saved. Any other error reaches the client as an exception.
        Dim fail As Integer

        ' Relative paths are resolved against the server process's current directory. GetFullPath
        ' throws for an empty or Nothing source.
        Dim fileName = Path.GetFullPath(source)
        Dim defName As String = String.Empty
        Dim useInternalDefinition As Boolean = False
        ' An empty or Nothing Definition selects the built-in definition. Otherwise the definition
        ' file is read from its full path.
        If String.IsNullOrEmpty(Definition) Then
            useInternalDefinition = True
        Else
            useInternalDefinition = False
            defName = Path.GetFullPath(Definition)
        End If

        Dim exporter As Export
        Select Case exType
            Case exportType.etAccess
                exporter = New ExportAccess()
                exporter.FileType = FlarenetFramework.ExportImportBase.en_FileType.FT_ACCESS
            Case exportType.etXML
                exporter = New ExportXML()
                exporter.FileType = FlarenetFramework.ExportImportBase.en_FileType.FT_XML
            ' Any exType other than etAccess or etXML exports to Excel.
            Case Else
                exporter = New ExportExcel()
                exporter.FileType = FlarenetFramework.ExportImportBase.en_FileType.FT_EXCEL
        End Select

        exporter.FileName = fileName
        exporter.Clear = True

        If (useInternalDefinition) Then
            ' The enum's ToString gives its member name, "YN_YES".
            exporter.ExportOrImport = Common.en_YesNo.YN_YES.ToString()
            exporter.GetDefXML(True)
        Else
            exporter.GetDefXML(defName)
        End If

        Dim extension As String = Path.GetExtension(fileName)

        ' GetExtension keeps the leading dot, so "out.xlsx" passes ".xlsx". A file name with no
        ' extension is never saved, and the call fails.
        If (Not String.IsNullOrEmpty(extension)) Then
            exporter.Save(True, extension)
        Else
            fail = 1
        End If

        Return fail

    End Function


    <ComVisible(True)>
    Public Function DoImport(ByVal imType As importType, ByVal source As System.String, ByVal Definition As System.String, ByVal Flag As System.Int32, ByVal CreateNewCase As System.Boolean) As System.Int32
        Dim fail As Integer

        Dim fileName = Path.GetFullPath(source)
        Dim defName As String = String.Empty
        Dim useInternalDefinition As Boolean = False
        If String.IsNullOrEmpty(Definition) Then
            useInternalDefinition = True
        Else
            useInternalDefinition = False
            defName = Path.GetFullPath(Definition)
        End If

        Dim importer As Import
        Select Case imType
            Case importType.itAccess
                importer = New ImportAccess()
                importer.FileType = FlarenetFramework.ExportImportBase.en_FileType.FT_ACCESS
            Case importType.itXML
                importer = New ImportXML()
                importer.FileType = FlarenetFramework.ExportImportBase.en_FileType.FT_XML
            Case Else
                importer = New ImportExcel()
                importer.FileType = FlarenetFramework.ExportImportBase.en_FileType.FT_EXCEL
        End Select
        ' AsNew must be set before loading, because it decides whether the import creates a new
        ' case.
        importer.AsNew = CreateNewCase
        importer.FileName = fileName

        If (useInternalDefinition) Then
            importer.ExportOrImport = Common.en_YesNo.YN_YES.ToString()
            importer.GetDefXML(True)
        Else
            importer.GetDefXML(defName)
        End If

        importer.GetItemNames()
        importer.LoadDataToFramework(True)

        'change the members to refer to current case
        Dim theCase = FlarenetApplication.Instance.CurrentCase
        ' The import may have replaced the current case, so every wrapper is rebuilt on whatever
        ' case is current now.
        Me.m_Nodes = New Nodes(New Bleeds(theCase), New Connectors(theCase), New ControlValves(theCase), New HorizontalSeparators(theCase), New OrificePlates(theCase),
                                      New ReliefValves(theCase), New Tees(theCase), New Tips(theCase), New VerticalSeparators(theCase))
        Me.m_Pipes = New Pipes(theCase)
        Me.m_Components = New Components(theCase)
        Me.m_Scenarios = New Scenarios(theCase)
        Me.m_Solver = New Solver(FlarenetApplication.Instance.GetSolver())

        Return fail
    End Function

    <ComVisible(True)>
    Public Function GetAVCAXML() As System.String
        'If no documented case is open, exit
        If Not FlarenetApplication.Instance.IsCaseExists Then
            ' With no case open, the client gets Nothing, not a file path.
            Return Nothing
        End If

        'Get the units of current case docuemnt
        Dim currUnit As Common.en_Units = FlarenetApplication.Instance.CurrentCase.GetCurrentUnit()
        Dim strUnits As String = currUnit.ToString()

        'Set up a temporary file path for storing the AVAXML that is to be returned
        'This should be in a directory which all .NET apps are allowed due to sandbox      
        Dim tmpPath As String = System.IO.Path.GetTempPath() & "AVCAExport_" & System.IO.Path.GetRandomFileName()

        'Get the list of scenarios
        Dim scens = FlarenetApplication.Instance.CurrentCase.GetScenarios().ToList()

        'Get the results of each scenario .....only those scenarios that have results i.e. not dirty
        Dim RunnableScen As List(Of FlarenetFramework.Scenario) = scens.FindAll(Function(scen As FlarenetFramework.Scenario) Not scen.Dirty)

        'Create an AVCAData Block
        Dim xmlDoc As XDocument = New XDocument(
                New XDeclaration("1.0", "utf-8", "yes")
                )


        ' WrittenAt uses the server's current culture for the short date format. UnitSet is the
        ' name of the current unit enum member.
        Dim avcaResultsNode As XElement = New XElement("AFSAResultsforAVCA",
                                                        New XAttribute("WrittenAt", Date.Today.ToShortDateString),
                                                        New XAttribute("CaseName", "ABCD"),
                                                        New XAttribute("UnitSet", strUnits)
                                                        )

        For Each scen As FlarenetFramework.Scenario In RunnableScen
            Dim scenResNode As XElement = New XElement("ScenarioResult", New XAttribute("Name", scen.Name))

            For Each res As Result In scen.Results()

                ' A result whose mass flow is unknown gets no PipeResult. This element can
                ' therefore list fewer pipes than GetPipesInAScenario.
                If res.MassFlow.Value <> fntVariableStatus.fntUnknownValue Then
                    Dim pipeResultNode = New XElement("PipeResult", New XAttribute("Name", res.SegmentName))
                    pipeResultNode.Add(New XElement("MassFlow", New XAttribute("Value", res.MassFlow.Value)))
                    pipeResultNode.Add(New XElement("MolarFlow", New XAttribute("Value", res.MolarFlow.Value)))
                    ' Index 0 is written as the upstream value and index 1 as the downstream
                    ' value, for every paired quantity below.
                    pipeResultNode.Add(New XElement("UpstrmPres", New XAttribute("Value", res.Pressure(0).Value)))
                    pipeResultNode.Add(New XElement("DnstrmPres", New XAttribute("Value", res.Pressure(1).Value)))
                    pipeResultNode.Add(New XElement("UpstrmPresTot", New XAttribute("Value", res.PresTotal(0).Value)))
                    pipeResultNode.Add(New XElement("DnstrmPresTot", New XAttribute("Value", res.PresTotal(1).Value)))
                    pipeResultNode.Add(New XElement("UpstrmTemp", New XAttribute("Value", res.Temperature(0).Value)))
                    pipeResultNode.Add(New XElement("DnstrmTemp", New XAttribute("Value", res.Temperature(1).Value)))
                    pipeResultNode.Add(New XElement("UpstrmVel", New XAttribute("Value", res.Velocity(0).Value)))
                    pipeResultNode.Add(New XElement("DnstrmVel", New XAttribute("Value", res.Velocity(1).Value)))
                    pipeResultNode.Add(New XElement("UpstrmMach", New XAttribute("Value", res.MachNo(0).Value)))
                    pipeResultNode.Add(New XElement("DnstrmMach", New XAttribute("Value", res.MachNo(1).Value)))
                    pipeResultNode.Add(New XElement("UpstrmRhoV2", New XAttribute("Value", res.RhoV2(0).Value)))
                    pipeResultNode.Add(New XElement("DnstrmRhoV2", New XAttribute("Value", res.RhoV2(1).Value)))
                    pipeResultNode.Add(New XElement("UpstrmSPL", New XAttribute("Value", res.SPL(0).Value)))
                    pipeResultNode.Add(New XElement("DnstrmSPL", New XAttribute("Value", res.SPL(1).Value)))
                    scenResNode.Add(pipeResultNode)
                End If
            Next
            avcaResultsNode.Add(scenResNode)
        Next
        xmlDoc.Add(avcaResultsNode)

        xmlDoc.Save(tmpPath)

        ' The caller reads the XML from this path.
        Return tmpPath

    End Function

    <ComVisible(True)>
    Public Function GetScenariosHavingResults() As System.Collections.Generic.List(Of System.String)
        'If no documented case is open, exit
        If Not FlarenetApplication.Instance.IsCaseExists Then
            ' Nothing means no case is open. An empty list means a case is open but no scenario is
            ' free of the Dirty flag.
            Return Nothing
        End If

        Dim scenListWithResults As List(Of String) = New List(Of String)

        For Each scen In FlarenetApplication.Instance.CurrentCase.GetScenarios()
            If Not scen.Dirty Then
                scenListWithResults.Add(scen.Name)
            End If
        Next

        Return scenListWithResults

    End Function

    <ComVisible(True)>
    Public Function GetPipesInAScenario(ByVal scenName As String) As System.Collections.Generic.List(Of System.String)
        'If no documented case is open, exit

        If Not FlarenetApplication.Instance.IsCaseExists Then
            Return Nothing
        End If

        ' Nothing is returned for a missing case, an empty name, or an unknown scenario name.
        If String.IsNullOrEmpty(scenName) Then
            Return Nothing
        End If

        Dim scenListWithResults As List(Of String) = New List(Of String)
        ' If several scenarios share a name, Find returns the first one.
        Dim scen = FlarenetApplication.Instance.CurrentCase.GetScenarios().ToList().Find(Function(obj) obj.Name = scenName)

        If scen Is Nothing Then
            Return Nothing
        End If

        ' Every result is listed, including those GetAVCAXML leaves out, and the Dirty flag is not
        ' checked.
        For Each res In scen.Results()
            scenListWithResults.Add(res.SegmentName)
        Next

        Return scenListWithResults

    End Function


    <ComVisible(True)>
    Public Property Visible() As System.Boolean
        Get
            ' This always reports False, and the setter ignores the value.
            Return False
        End Get
        Set(ByVal value As Boolean)
            'No UI to show
        End Set
    End Property
#End Region
    ''' <summary>
    ''' These wrappers are assigned in OpenModel and DoImport, and the solver also in RunModel. Until
    ''' then, the properties below return Nothing, or fail for the node properties.
    ''' </summary>
    Private m_Nodes As Nodes
    Private m_Pipes As Pipes
    Private m_Components As Components
    Private m_Scenarios As Scenarios
    Private m_Solver As Solver

#Region "V120Application Properties"
    <ComVisible(True)>
    Public ReadOnly Property Solver() As ISolver
        Get
            Return Me.m_Solver
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property Bleeds() As IBleeds
        Get
            Return Me.m_Nodes.Bleeds
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property Connectors() As IConnectors
        Get
            Return Me.m_Nodes.Connectors
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property ControlValves() As IControlValves
        Get
            Return Me.m_Nodes.ControlValves
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property HorizontalSeparators() As IHorizontalSeparators
        Get
            Return Me.m_Nodes.HorizontalSeparators
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property OrificePlates() As IOrificePlates
        Get
            Return Me.m_Nodes.OrificePlates
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property Pipes() As IPipes
        Get
            Return Me.m_Pipes
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property ReliefValves() As IReliefValves
        Get
            Return Me.m_Nodes.ReliefValves
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property Tees() As ITees
        Get
            Return Me.m_Nodes.Tees
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property Tips() As ITips
        Get
            Return Me.m_Nodes.Tips
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property VerticalSeparators() As IVerticalSeparators
        Get
            Return Me.m_Nodes.VerticalSeparators
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property Nodes() As INodes
        Get
            Return Me.m_Nodes
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property Components() As IComponents
        Get
            Return Me.m_Components
        End Get
    End Property

    <ComVisible(True)>
    Public ReadOnly Property Scenarios() As IScenarios
        Get
            Return Me.m_Scenarios
        End Get
    End Property
#End Region

    Private isDisposed As Boolean = False

End Class

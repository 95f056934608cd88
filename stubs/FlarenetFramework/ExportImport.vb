' Stand-in for the host framework's export and import. Every file type (Excel, Access, XML) is
' written and read in the stand-in's one XML layout; the file type is noted in the file.
Imports System.Xml.Linq

Public MustInherit Class ExportImportBase
    Public Enum en_FileType
        FT_EXCEL
        FT_ACCESS
        FT_XML
    End Enum

    Public Property FileName As String
    Public Property FileType As en_FileType
    Public Property ExportOrImport As String
    ''' <summary>The kinds of item that the definition names.</summary>
    Friend Property Kinds As String() = {}

    ''' <summary>True takes the built-in definition: every kind of item.</summary>
    Public Sub GetDefXML(ByVal builtIn As Boolean)
        If builtIn Then Kinds = CaseFile.AllKinds
    End Sub

    ''' <summary>Reads a definition file: &lt;Definition&gt;&lt;Item Kind="Pipe" /&gt;...&lt;/Definition&gt;.</summary>
    Public Sub GetDefXML(ByVal definitionFile As String)
        Kinds = XDocument.Load(definitionFile).Root.Elements("Item").Select(Function(e) e.@Kind).ToArray()
    End Sub
End Class

Public MustInherit Class Export
    Inherits ExportImportBase

    Public Property Clear As Boolean

    Public Sub Save(ByVal overwrite As Boolean, ByVal extension As String)
        CaseFile.Write(FlarenetApplication.Instance.CurrentCase, FileName, Kinds, FileType.ToString())
    End Sub
End Class

Public Class ExportExcel
    Inherits Export
End Class

Public Class ExportAccess
    Inherits Export
End Class

Public Class ExportXML
    Inherits Export
End Class

Public MustInherit Class Import
    Inherits ExportImportBase

    Public Property AsNew As Boolean
    Public ReadOnly Property ItemNames As New List(Of String)

    ''' <summary>Reads the names of the chosen items in the source.</summary>
    Public Sub GetItemNames()
        ItemNames.Clear()
        ItemNames.AddRange(CaseFile.Items(CaseFile.Open(FileName), Kinds).Select(Function(e) e.@Name))
    End Sub

    ''' <summary>Puts the chosen items into the current case, or into a new case first when AsNew.</summary>
    Public Sub LoadDataToFramework(ByVal restoreLinks As Boolean)
        Dim root = CaseFile.Open(FileName)
        If AsNew Then FlarenetApplication.Instance.CreateNewCase(False)
        CaseFile.Load(FlarenetApplication.Instance.CurrentCase, root, Kinds)
    End Sub
End Class

Public Class ImportExcel
    Inherits Import
End Class

Public Class ImportAccess
    Inherits Import
End Class

Public Class ImportXML
    Inherits Import
End Class

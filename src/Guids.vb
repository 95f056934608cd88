''' <summary>
''' Holds, in one place, the GUID strings that the Guid attributes of the server's COM classes and
''' interfaces refer to. ComVisible(False) keeps this helper itself from being exposed to COM, and
''' the private constructor prevents instances.
''' </summary>
<System.Runtime.InteropServices.ComVisible(False)> _
Friend Class Guids
    ''' <summary>
    ''' Attribute arguments must be constants, which is why these are Const strings. A COM client
    ''' binds to these exact values, so changing one gives the type a new identity that existing
    ''' clients will not find.
    ''' </summary>
    Friend Const ApplicationClassId As String = "FBC32689-DF8E-4778-9E21-E521966C5970"
    Friend Const ApplicationInterfaceId As String = "CDDB4CC6-CE83-4E2E-9A26-21BAAE5151A1"
    Friend Const ApplicationEventsId As String = "04769AF0-2736-4EF6-91E2-11444B81D5CC"

    ''' <summary>
    ''' Collection interfaces; each one has a matching single-object interface ID in the next group.
    ''' </summary>
    Friend Const IBleedsInterfaceId As String = "1F28B726-83DC-421C-AE66-C338F601BBAD"
    Friend Const IConnectorsInterfaceId As String = "DEFD6445-6355-4C92-8547-833C40784144"
    Friend Const IControlValvesInterfaceId As String = "F8B996D9-51FB-44F9-9B81-B779802C6C38"
    Friend Const IHorizontalSeparatorsInterfaceId As String = "E33DCFE5-D38A-4E37-8BF3-CEC3EFBBB857"
    Friend Const IOrificePlatesInterfaceId As String = "11E677D5-6B6F-4494-8FE2-67C59FCDD7EA"
    Friend Const IPipesInterfaceId As String = "7D3A9F13-F705-46C9-B11A-6FE2AD45B592"
    Friend Const IReliefValvesInterfaceId As String = "B1A55255-F04A-49AE-8378-3B8872EB7588"
    Friend Const ITeesInterfaceId As String = "6EE2CB09-FBB0-47F6-A218-F4CCE34A6796"
    Friend Const ITipsInterfaceId As String = "46070326-E04A-4640-ACCE-9E76DC7B46A7"
    Friend Const IVerticalSeparatorsInterfaceId As String = "137F3E92-5357-4DB9-8D9F-C99D1964094F"

    Friend Const IBleedInterfaceId As String = "3CD4AB06-E137-4487-8EC7-80A1161B6848"
    Friend Const IConnectorInterfaceId As String = "88DD236F-1726-4274-8AB0-F4FC5C6CFC27"
    Friend Const IControlValveInterfaceId As String = "49263ED9-DA9A-498F-81B5-CB1A67C0AFFD"
    Friend Const IHorizontalSeparatorInterfaceId As String = "64C9C9BB-151E-483B-8919-486ED5D73A8D"
    Friend Const IOrificePlateInterfaceId As String = "BB7B1838-F224-463D-B029-469F5F4D755A"
    Friend Const IPipeInterfaceId As String = "600FCB86-3BEE-40BD-BEDA-C43703E2D401"
    Friend Const IReliefValveInterfaceId As String = "C6177043-DD42-413A-A031-E7AB5F4F3DF0"
    Friend Const ITeeInterfaceId As String = "74450B63-C655-4433-AEBA-78FAAEC025EB"
    Friend Const ITipInterfaceId As String = "DCA281AF-7C5B-408F-A898-5B985A1D7E4D"
    Friend Const IVerticalSeparatorInterfaceId As String = "343334D2-0114-445E-A9ED-73A057F6743A"

    Friend Const INodesInterfaceId As String = "26CB08D0-B1F1-463B-BD1E-82E36BA594FF"

    Friend Const IScenariosInterfaceId As String = "FD8B21E5-F918-4E5C-80AA-4FDD78CBC0C9"
    Friend Const IScenarioInterfaceId As String = "FFF4F906-4EE9-450E-8E97-E38C3CD4DA1E"
    ''' <summary>
    ''' Referenced by the Guid attributes of IComponent and IComponents.
    ''' </summary>
    Friend Const IComponentInterfaceId As String = "B4C1EABB-04BA-4CA5-B038-C0CAF885D1DE"
    Friend Const IComponentsInterfaceId As String = "4C5D55C3-C750-41DD-B9B2-E4CFA1289B7E"

    Friend Const ISolverInterfaceId As String = "CDCA8995-7EEA-44F4-92FD-2025557CC594"

    ''' <summary>
    ''' Private, so the class serves only as a holder of constants.
    ''' </summary>
    Private Sub New()
        MyBase.New()
    End Sub
End Class

''' <summary>
''' Extension methods that translate the COM node-end and pipe-end enumerations into the framework's
''' ConnectionPosition.
''' </summary>
Module ConversionExtension
    <Extension()>
    Public Function ToConnectionPosition(ByVal afntNodeEnd As FlareSystemComServer.fntNodeEnd) As FlarenetFramework.ConnectionPosition
        ' Values are matched member by member, not by number, so the mapping holds even if the two
        ' enumerations number their members differently.
        Select Case afntNodeEnd
            Case FlareSystemComServer.fntNodeEnd.fntDownstream
                Return FlarenetFramework.ConnectionPosition.connpDownstream
            Case FlareSystemComServer.fntNodeEnd.fntUpstream
                Return FlarenetFramework.ConnectionPosition.connpUpstream
            ' Any other node end maps to connpNoDefinition.
            Case Else
                Return FlarenetFramework.ConnectionPosition.connpNoDefinition
        End Select
    End Function
    <Extension()>
    Public Function ToConnectionPosition(ByVal afntPipeEnd As FlareSystemComServer.fntPipeEnd) As FlarenetFramework.ConnectionPosition
        ' There is no Case Else, so any other pipe end returns the default zero value of
        ' ConnectionPosition.
        Select Case afntPipeEnd
            Case FlareSystemComServer.fntPipeEnd.fntDownstream
                Return FlarenetFramework.ConnectionPosition.connpDownstream
            Case FlareSystemComServer.fntPipeEnd.fntUpstream
                Return FlarenetFramework.ConnectionPosition.connpUpstream
        End Select
    End Function
End Module

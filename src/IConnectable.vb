''' <summary>
''' Internal contract with the same Connect and Disconnect signatures as the public node interfaces.
''' </summary>
Friend Interface IConnectable
    Sub Connect(ByVal ConnectionIdx As fntNodeEnd, ByVal Pipe As IPipe, ByVal PipeConnectionIdx As fntPipeEnd)
    Sub Disconnect(ByVal ConnectionIdx As fntNodeEnd)
End Interface

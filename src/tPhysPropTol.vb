' Groups four Doubles (Temp, enth, Entr, Vapf) in a packed, sequential 32-byte layout.
Imports System.Runtime.InteropServices

<StructLayout(LayoutKind.Sequential, Pack:=4)>
Public Structure tPhysPropTol
  Public Temp As Double
  Public enth As Double
  Public Entr As Double
  Public Vapf As Double
End Structure

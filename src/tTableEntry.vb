' Holds one row of per-node results: an id and a name, then ten Doubles, packed sequentially.
Imports System.Runtime.InteropServices

<StructLayout(LayoutKind.Sequential, Pack:=4)>
Public Structure tTableEntry
  Public NodeId As Integer
  ''' <summary>
  ''' Node is marshalled as a BSTR pointer, so the Doubles start at offset 8 in a 32-bit process and
  ''' at offset 12 in a 64-bit one.
  ''' </summary>
  <MarshalAs(UnmanagedType.BStr)> Public Node As String
  Public Pressure As Double
  Public Temperature As Double
  Public MassFlow As Double
  Public MolarFlow As Double
  Public MachNo As Double
  Public Noise As Double
  Public RhoV2 As Double
  Public BackPressureLimit As Double
  Public LowerTempLimit As Double
  Public UpperTempLimit As Double
End Structure

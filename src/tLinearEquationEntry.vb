' Pairs equation and Variable indices with a Double Value.
Imports System.Runtime.InteropServices

''' <summary>
''' With Pack:=4, Value sits at byte offset 8, which makes each entry 16 bytes.
''' </summary>
<StructLayout(LayoutKind.Sequential, Pack:=4)>
Public Structure tLinearEquationEntry
  Public equation As Integer
  Public Variable As Integer
  Public Value As Double
End Structure

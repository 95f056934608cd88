''' <summary>
''' Mirrors the Win32 MSG record field for field, for use in interop message calls.
''' </summary>
Friend Structure MSG
  Public hWnd As IntPtr
  Public message As UInt32
  Public wParam As IntPtr
  Public lParam As IntPtr
  Public time As UInt32
  Public pt As POINT
End Structure

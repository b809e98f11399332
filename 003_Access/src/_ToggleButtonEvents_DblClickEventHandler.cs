using System.Runtime.InteropServices;

namespace Access
{
   /// <summary>
   /// Handler for a toggle button double-click; it has to set Cancel.
   /// </summary>
   [TypeLibType(16)]
   [ComVisible(false)]
   public delegate void _ToggleButtonEvents_DblClickEventHandler(out short Cancel);
}

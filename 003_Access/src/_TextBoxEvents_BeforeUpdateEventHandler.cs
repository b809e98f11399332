using System.Runtime.InteropServices;

namespace Access
{
   /// <summary>
   /// The handler must assign Cancel because it is an out parameter.
   /// </summary>
   [TypeLibType(16)]
   [ComVisible(false)]
   public delegate void _TextBoxEvents_BeforeUpdateEventHandler(out short Cancel);
}

using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

namespace Access
{
   /// <summary>
   /// Source interface of a group level; the id is the one the event provider asks the
   /// connection point container for. Signatures and slot order follow _SectionInReportEvents.
   /// </summary>
   [ComImport]
   [InterfaceType((short)1)]
   [TypeLibType((short)16)]
   [Guid("BC9E4354-F037-11CD-8701-00AA003F0F07")]
   public interface _GroupLevelEvents
   {
      [MethodImpl(MethodImplOptions.InternalCall)]
      void Format(out short Cancel, ref short FormatCount);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void Print(out short Cancel, ref short PrintCount);

      [MethodImpl(MethodImplOptions.InternalCall)]
      void Retreat();
   }

   [ComVisible(false)]
   public delegate void _GroupLevelEvents_FormatEventHandler(out short Cancel, ref short FormatCount);

   [ComVisible(false)]
   public delegate void _GroupLevelEvents_PrintEventHandler(out short Cancel, ref short PrintCount);

   [ComVisible(false)]
   public delegate void _GroupLevelEvents_RetreatEventHandler();

   [ComVisible(false)]
   [ComEventInterface(typeof(_GroupLevelEvents), typeof(_GroupLevelEvents_EventProvider))]
   public interface _GroupLevelEvents_Event
   {
      event _GroupLevelEvents_FormatEventHandler Format;
      event _GroupLevelEvents_PrintEventHandler Print;
      event _GroupLevelEvents_RetreatEventHandler Retreat;
   }

   /// <summary>
   /// The sink the provider advises: the host calls it through _GroupLevelEvents and it hands
   /// each call to the one delegate the provider set on it.
   /// </summary>
   internal sealed class _GroupLevelEvents_SinkHelper : _GroupLevelEvents
   {
      public int m_dwCookie;
      public _GroupLevelEvents_FormatEventHandler m_FormatDelegate;
      public _GroupLevelEvents_PrintEventHandler m_PrintDelegate;
      public _GroupLevelEvents_RetreatEventHandler m_RetreatDelegate;

      public void Format(out short Cancel, ref short FormatCount)
      {
         Cancel = 0;
         if (m_FormatDelegate != null) m_FormatDelegate(out Cancel, ref FormatCount);
      }

      public void Print(out short Cancel, ref short PrintCount)
      {
         Cancel = 0;
         if (m_PrintDelegate != null) m_PrintDelegate(out Cancel, ref PrintCount);
      }

      public void Retreat()
      {
         if (m_RetreatDelegate != null) m_RetreatDelegate();
      }
   }
}

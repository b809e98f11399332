using System;
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;

[assembly: InternalsVisibleTo("Example")]
[assembly: InternalsVisibleTo("Access.Tests")]

namespace Access
{
   // Types the other files name and nobody declared, with only what their users need.
   // The files give no interface id for these, so they stay plain interfaces.
   public interface Reference { }
   public interface _Section { }
   public interface GroupLevel { }
   public interface IDoCmd { }
   public interface DoCmd { }
   public interface _ToggleButtonInOption { }
   public interface _ToggleButtonInOptionEvents_Event { }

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

   internal sealed partial class _GroupLevelEvents_EventProvider
   {
      ~_GroupLevelEvents_EventProvider()
      {
         try { Release(); } catch (Exception) { }
      }

      /// <summary>
      /// Unadvises every sink still joined and lets go of the connection point.
      /// </summary>
      private void Release()
      {
         if (m_ConnectionPoint == null) return;
         foreach (_GroupLevelEvents_SinkHelper sink in m_aEventSinkHelpers)
            m_ConnectionPoint.Unadvise(sink.m_dwCookie);
         Marshal.ReleaseComObject(m_ConnectionPoint);
         m_ConnectionPoint = null;
         m_aEventSinkHelpers = null;
      }
   }

   public enum AcCommand { }
   public enum AcOutputObjectType { }
   public enum AcObjectType { acDefault = -1, acTable = 0 }
   public enum AcCloseSave { acSavePrompt = 0 }
   public enum AcDataObjectType { acActiveDataObject = -1 }
   public enum AcDataTransferType { acImport = 0 }
   public enum AcTextTransferType { acImportDelim = 0 }
   public enum AcSpreadSheetType { acSpreadsheetTypeExcel3 = 0 }
   public enum AcFindField { acCurrent = -1 }
   public enum AcFindMatch { acEntire = 1 }
   public enum AcSearchDirection { acSearchAll = 2 }
   public enum AcFormView { acNormal = 0 }
   public enum AcFormOpenDataMode { acFormPropertySettings = -1 }
   public enum AcOpenDataMode { acEdit = 1 }
   public enum AcView { acViewNormal = 0 }
   public enum AcWindowMode { acWindowNormal = 0 }
   public enum AcPrintQuality { acHigh = 0 }
   public enum AcPrintRange { acPrintAll = 0 }
   public enum AcQuitOption { acQuitSaveAll = 1 }
   public enum AcRecord { acNext = 2 }
   public enum AcSendObjectType { acSendNoObject = -1 }
}

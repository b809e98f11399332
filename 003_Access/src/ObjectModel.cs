namespace Access
{
   // Object model types that the other files name, with only what their users need. The files
   // give no interface id for these interfaces, so they stay plain interfaces.
   public interface Reference { }
   public interface _Section { }
   public interface GroupLevel { }
   public interface IDoCmd { }
   public interface DoCmd { }
   public interface _ToggleButtonInOption { }
   public interface _ToggleButtonInOptionEvents_Event { }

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

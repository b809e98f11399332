/*
 * Wraps a COM object so managed code can call it. Each method is an extern member with no managed
 * body, returns void and only forwards its arguments to the COM object. Constructing the class
 * with new makes the runtime activate the COM class registered under the GUID below, rather than
 * run a managed constructor. Each parameter typed object travels in one direction as a VARIANT.
 * When a C# caller leaves out an optional object argument on this COM-imported class, it is filled
 * with Type.Missing, while an optional enum parameter takes the default value written beside it.
 * Calls share no managed state, so any state and any required call order live in the COM object.
 */
namespace Access
{
    /// <summary>
    /// ComImport together with the Guid attribute is what routes construction to COM activation.
    /// ClassInterfaceAttribute with value 0 is ClassInterfaceType.None, so no class interface is
    /// built and the members are reached through the interfaces listed on the declaration.
    /// TypeLibTypeAttribute with value 2 is TypeLibTypeFlags.FCanCreate. Warnings 0108 (a member
    /// hides an inherited one) and 1591 (a public member lacks an XML comment) are turned off just
    /// inside the class and restored after RunCommand, so any member added after that restore line
    /// gets both warnings again.
    /// </summary>
    [global::System.Runtime.InteropServices.ClassInterfaceAttribute(((short)(0)))]
    [global::System.Runtime.InteropServices.ComImportAttribute()]
    [global::System.Runtime.InteropServices.GuidAttribute("C547E761-9658-101B-81EE-00AA004750E2")]
    [global::System.Runtime.InteropServices.TypeLibTypeAttribute(((short)(2)))]
    public class DoCmdClass : Access.IDoCmd, Access.DoCmd {
        
        #pragma warning disable 0108, 1591
        /// <summary>
        /// None of the three parameters carries Optional, so a C# caller must supply MenuName,
        /// MenuMacroName and StatusBarText. Each is boxed into a VARIANT and passed in only;
        /// nothing flows back to the caller. DispId 1001 is the number an IDispatch caller, such as
        /// code using dynamic, uses to reach this member; the other methods follow the same scheme
        /// with their own numbers.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1001)]
        public virtual extern void AddMenu([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object MenuName, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object MenuMacroName, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object StatusBarText);
        
        /// <summary>
        /// Both parameters are optional with no default, so ApplyFilter() sends two Type.Missing
        /// values. A named call such as ApplyFilter(WhereCondition: w) sends a missing FilterName
        /// and the value w, which lets the server tell an omitted argument apart from one that was
        /// passed.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1002)]
        public virtual extern void ApplyFilter([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object FilterName, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object WhereCondition);
        
        /// <summary>
        /// Takes no arguments, so nothing is marshalled; the call only invokes DispId 1003 on the
        /// COM object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1003)]
        public virtual extern void Beep();
        
        /// <summary>
        /// Takes no arguments and returns nothing. Any effect it has happens inside the COM object,
        /// not in managed state.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1004)]
        public virtual extern void CancelEvent();
        
        /// <summary>
        /// ObjectType falls back to acDefault through DefaultParameterValue, and Save falls back to
        /// acSavePrompt through the C# default syntax; both are passed as their integer enum
        /// values. ObjectName has no default and is missing when left out. Example: Close() sends
        /// acDefault, Type.Missing and acSavePrompt, and Close(ObjectType: t, ObjectName: n) still
        /// sends acSavePrompt unless Save is given.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1005)]
        public virtual extern void Close([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcObjectType.acDefault)] [global::System.Runtime.InteropServices.In()] Access.AcObjectType ObjectType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object ObjectName, [global::System.Runtime.InteropServices.In()] Access.AcCloseSave Save = Access.AcCloseSave.acSavePrompt);
        
        /// <summary>
        /// All four parameters are optional. SourceObjectType is the only one with a concrete
        /// fallback, acDefault; DestinationDatabase, NewName and SourceObjectName are missing when
        /// omitted. The destination arguments come before the source ones, so positional calls must
        /// follow that order. Named arguments avoid sending a source name in the NewName slot.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1006)]
        public virtual extern void CopyObject([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object DestinationDatabase, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object NewName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcObjectType.acDefault)] [global::System.Runtime.InteropServices.In()] Access.AcObjectType SourceObjectType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object SourceObjectName);
        
        /// <summary>
        /// MenuBar, MenuName and Command are required VARIANTs, while Subcommand and Version are
        /// optional and missing when omitted. Example: DoMenuItem(a, b, c) sends a, b, c and then
        /// two Type.Missing values.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1007)]
        public virtual extern void DoMenuItem([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object MenuBar, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object MenuName, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object Command, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Subcommand, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Version);
        
        /// <summary>
        /// EchoOn is required and typed object, so a bool argument is boxed and sent as a boolean
        /// VARIANT. StatusBarText is optional and arrives as missing when left out.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1008)]
        public virtual extern void Echo([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object EchoOn, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object StatusBarText);
        
        /// <summary>
        /// Takes no arguments; like FindRecord, it acts on whatever state the COM object holds,
        /// since this class keeps none.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1009)]
        public virtual extern void FindNext();
        
        /// <summary>
        /// FindWhat is the only required argument. Three enum parameters have fallbacks: Match is
        /// acEntire, Search is acSearchAll and OnlyCurrentField is acCurrent. The object parameters
        /// MatchCase, SearchAsFormatted and FindFirst are missing when omitted. Example:
        /// FindRecord(x) sends x, acEntire, missing, acSearchAll, missing, acCurrent, missing.
        /// Because enum and object parameters alternate, a positional argument in the wrong slot
        /// either fails to compile or lands in the wrong VARIANT, so named arguments are the
        /// reliable form.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1010)]
        public virtual extern void FindRecord([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object FindWhat, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcFindMatch.acEntire)] [global::System.Runtime.InteropServices.In()] Access.AcFindMatch Match, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object MatchCase, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcSearchDirection.acSearchAll)] [global::System.Runtime.InteropServices.In()] Access.AcSearchDirection Search, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object SearchAsFormatted, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcFindField.acCurrent)] [global::System.Runtime.InteropServices.In()] Access.AcFindField OnlyCurrentField, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object FindFirst);
        
        /// <summary>
        /// ControlName is the single required argument, sent as an in-only VARIANT with no managed
        /// checks on its value.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1011)]
        public virtual extern void GoToControl([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object ControlName);
        
        /// <summary>
        /// PageNumber is required; Right and Down are optional and missing when omitted. Example:
        /// GoToPage(p) sends p followed by two Type.Missing values, and GoToPage(p, Down: d) leaves
        /// only Right missing.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1012)]
        public virtual extern void GoToPage([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object PageNumber, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Right, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Down);
        
        /// <summary>
        /// Every parameter is optional. ObjectType falls back to acActiveDataObject and Record to
        /// acNext, while ObjectName and Offset are missing when omitted. Example: GoToRecord()
        /// sends acActiveDataObject, missing, acNext, missing. GoToRecord(Offset: n) keeps both
        /// enum fallbacks and adds only n.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1013)]
        public virtual extern void GoToRecord([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcDataObjectType.acActiveDataObject)] [global::System.Runtime.InteropServices.In()] Access.AcDataObjectType ObjectType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object ObjectName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcRecord.acNext)] [global::System.Runtime.InteropServices.In()] Access.AcRecord Record, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Offset);
        
        /// <summary>
        /// HourglassOn is required and typed object, so a bool is boxed into a boolean VARIANT
        /// before it is sent.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1014)]
        public virtual extern void Hourglass([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object HourglassOn);
        
        /// <summary>
        /// Takes no arguments and returns nothing; the call forwards DispId 1015 to the COM object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1015)]
        public virtual extern void Maximize();
        
        /// <summary>
        /// Takes no arguments and returns nothing; the call forwards DispId 1016 to the COM object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1016)]
        public virtual extern void Minimize();
        
        /// <summary>
        /// All four parameters are optional with no fallback value, so MoveSize() sends four
        /// Type.Missing values. MoveSize(Width: w) sends missing, missing, w, missing. Omitting an
        /// argument therefore differs from passing zero, because a zero reaches the server as a
        /// real value.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1017)]
        public virtual extern void MoveSize([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Right, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Down, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Width, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Height);
        
        /// <summary>
        /// FormName is required. The enum parameters fall back to View acNormal, DataMode
        /// acFormPropertySettings and WindowMode acWindowNormal, while FilterName, WhereCondition
        /// and OpenArgs are missing when omitted. Example: OpenForm(f) sends f, acNormal, missing,
        /// missing, acFormPropertySettings, acWindowNormal, missing. OpenArgs is typed object, so
        /// any boxable value can be passed through.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1019)]
        public virtual extern void OpenForm([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object FormName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcFormView.acNormal)] [global::System.Runtime.InteropServices.In()] Access.AcFormView View, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object FilterName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object WhereCondition, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcFormOpenDataMode.acFormPropertySettings)] [global::System.Runtime.InteropServices.In()] Access.AcFormOpenDataMode DataMode, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcWindowMode.acWindowNormal)] [global::System.Runtime.InteropServices.In()] Access.AcWindowMode WindowMode, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object OpenArgs);
        
        /// <summary>
        /// QueryName is required, and View and DataMode use C# defaults of acViewNormal and acEdit.
        /// No parameter here is an optional object, so no Type.Missing is ever sent. Example:
        /// OpenQuery(q) sends q, acViewNormal, acEdit.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1020)]
        public virtual extern void OpenQuery([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object QueryName, [global::System.Runtime.InteropServices.In()] Access.AcView View = Access.AcView.acViewNormal, [global::System.Runtime.InteropServices.In()] Access.AcOpenDataMode DataMode = Access.AcOpenDataMode.acEdit);
        
        /// <summary>
        /// This method has the same shape as OpenQuery: TableName is required, and View and
        /// DataMode default to acViewNormal and acEdit. OpenTable(t) therefore always sends three
        /// concrete values.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1021)]
        public virtual extern void OpenTable([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object TableName, [global::System.Runtime.InteropServices.In()] Access.AcView View = Access.AcView.acViewNormal, [global::System.Runtime.InteropServices.In()] Access.AcOpenDataMode DataMode = Access.AcOpenDataMode.acEdit);
        
        /// <summary>
        /// Every parameter is optional. PrintRange falls back to acPrintAll and PrintQuality to
        /// acHigh, while PageFrom, PageTo, Copies and CollateCopies are missing when omitted.
        /// Example: PrintOut() sends acPrintAll, missing, missing, acHigh, missing, missing. Giving
        /// PageFrom and PageTo without a PrintRange still sends acPrintAll with them.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1022)]
        public virtual extern void PrintOut([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcPrintRange.acPrintAll)] [global::System.Runtime.InteropServices.In()] Access.AcPrintRange PrintRange, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object PageFrom, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object PageTo, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcPrintQuality.acHigh)] [global::System.Runtime.InteropServices.In()] Access.AcPrintQuality PrintQuality, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Copies, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object CollateCopies);
        
        /// <summary>
        /// Options uses the C# default acQuitSaveAll, so Quit() sends that value rather than a
        /// missing one. A caller who wants another behaviour must pass Options explicitly.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1023)]
        public virtual extern void Quit([global::System.Runtime.InteropServices.In()] Access.AcQuitOption Options = Access.AcQuitOption.acQuitSaveAll);
        
        /// <summary>
        /// ControlName is optional with no fallback, so Requery() sends a single Type.Missing. That
        /// is different from sending an empty string or null, which reach the server as real
        /// values.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1024)]
        public virtual extern void Requery([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object ControlName);
        
        /// <summary>
        /// ObjectType falls back to acDefault and ObjectName is missing when omitted, so
        /// RepaintObject() sends acDefault and Type.Missing. DeleteObject and Save have the same
        /// parameter pattern.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1025)]
        public virtual extern void RepaintObject([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcObjectType.acDefault)] [global::System.Runtime.InteropServices.In()] Access.AcObjectType ObjectType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object ObjectName);
        
        /// <summary>
        /// NewName is required and comes first, while ObjectType (fallback acDefault) and OldName
        /// (missing when omitted) follow it. A positional call such as Rename(a, t, b) therefore
        /// treats a as the new name and b as the old one.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1026)]
        public virtual extern void Rename([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object NewName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcObjectType.acDefault)] [global::System.Runtime.InteropServices.In()] Access.AcObjectType ObjectType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object OldName);
        
        /// <summary>
        /// Takes no arguments and returns nothing; the call forwards DispId 1027 to the COM object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1027)]
        public virtual extern void Restore();

        /// <summary>
        /// MacroName is required, while RepeatCount and RepeatExpression are optional and missing
        /// when omitted. Example: RunMacro(m) sends m followed by two Type.Missing values.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1030)]
        public virtual extern void RunMacro([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object MacroName, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object RepeatCount, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object RepeatExpression);
        
        /// <summary>
        /// SQLStatement is required and reaches the COM object exactly as passed, since no managed
        /// code inspects or changes the text. UseTransaction is optional and missing when omitted,
        /// so the server applies its own handling for the absent value.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1031)]
        public virtual extern void RunSQL([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object SQLStatement, [global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object UseTransaction);
        
        /// <summary>
        /// Unlike Close, Save and DeleteObject, ObjectType here has no fallback and must be passed.
        /// ObjectName and InDatabaseWindow are optional and missing when omitted. Example:
        /// SelectObject(t) sends t, missing, missing.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1032)]
        public virtual extern void SelectObject([global::System.Runtime.InteropServices.In()] Access.AcObjectType ObjectType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object ObjectName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object InDatabaseWindow);
        
        /// <summary>
        /// WarningsOn is required and typed object, so a bool is boxed into a boolean VARIANT. The
        /// call changes no managed state; whatever it sets is held by the COM object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1035)]
        public virtual extern void SetWarnings([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object WarningsOn);
        
        /// <summary>
        /// Takes no arguments and returns nothing; the call forwards DispId 1036 to the COM object.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1036)]
        public virtual extern void ShowAllRecords();
        
        /// <summary>
        /// ReportName is required. View falls back to acViewNormal through DefaultParameterValue,
        /// which C# treats the same as the = default used in OpenQuery. FilterName and
        /// WhereCondition are missing when omitted. Example: OpenReport(r) sends r, acViewNormal,
        /// missing, missing.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1039)]
        public virtual extern void OpenReport([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object ReportName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcView.acViewNormal)] [global::System.Runtime.InteropServices.In()] Access.AcView View, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object FilterName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object WhereCondition);
        
        /// <summary>
        /// Every parameter is optional. TransferType falls back to acImport and ObjectType to
        /// acTable, while DatabaseType, DatabaseName, Source, Destination, StructureOnly and
        /// StoreLogin are missing when omitted. Example: TransferDatabase() sends acImport,
        /// missing, missing, acTable and four missing values. Callers that mean to export must pass
        /// TransferType, because leaving it out sends acImport.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1040)]
        public virtual extern void TransferDatabase([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcDataTransferType.acImport)] [global::System.Runtime.InteropServices.In()] Access.AcDataTransferType TransferType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object DatabaseType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object DatabaseName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcObjectType.acTable)] [global::System.Runtime.InteropServices.In()] Access.AcObjectType ObjectType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Source, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Destination, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object StructureOnly, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object StoreLogin);
        
        /// <summary>
        /// TransferType falls back to acImport and SpreadsheetType to acSpreadsheetTypeExcel3.
        /// TableName, FileName, HasFieldNames, Range and UseOA are missing when omitted. Example:
        /// TransferSpreadsheet(TableName: t, FileName: f) sends acImport, acSpreadsheetTypeExcel3,
        /// t, f and three Type.Missing values.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1041)]
        public virtual extern void TransferSpreadsheet([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcDataTransferType.acImport)] [global::System.Runtime.InteropServices.In()] Access.AcDataTransferType TransferType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcSpreadSheetType.acSpreadsheetTypeExcel3)] [global::System.Runtime.InteropServices.In()] Access.AcSpreadSheetType SpreadsheetType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object TableName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object FileName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object HasFieldNames, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Range, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object UseOA);
        
        /// <summary>
        /// TransferType falls back to acImportDelim. SpecificationName, TableName, FileName,
        /// HasFieldNames and HTMLTableName are missing when omitted. Example:
        /// TransferText(TableName: t, FileName: f) sends acImportDelim, missing, t, f, missing,
        /// missing.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1042)]
        public virtual extern void TransferText([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcTextTransferType.acImportDelim)] [global::System.Runtime.InteropServices.In()] Access.AcTextTransferType TransferType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object SpecificationName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object TableName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object FileName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object HasFieldNames, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object HTMLTableName);
        
        /// <summary>
        /// ObjectType is required and has no fallback, whereas ObjectName, OutputFormat,
        /// OutputFile, AutoStart and TemplateFile are optional and missing when omitted. Example:
        /// OutputTo(t, n) sends t, n and four Type.Missing values, so the server receives no output
        /// file or format from the caller.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1341)]
        public virtual extern void OutputTo([global::System.Runtime.InteropServices.In()] Access.AcOutputObjectType ObjectType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object ObjectName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object OutputFormat, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object OutputFile, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object AutoStart, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object TemplateFile);
        
        /// <summary>
        /// ObjectType falls back to acDefault and ObjectName is missing when omitted.
        /// DeleteObject() therefore sends only acDefault and Type.Missing, and the server decides
        /// which object, if any, the call applies to.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1372)]
        public virtual extern void DeleteObject([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcObjectType.acDefault)] [global::System.Runtime.InteropServices.In()] Access.AcObjectType ObjectType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object ObjectName);
        
        /// <summary>
        /// Both ModuleName and ProcedureName are optional with no fallback, so OpenModule() sends
        /// two Type.Missing values. OpenModule(ProcedureName: p) sends a missing ModuleName and p.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1374)]
        public virtual extern void OpenModule([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object ModuleName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object ProcedureName);
        
        /// <summary>
        /// ObjectType falls back to acSendNoObject. The other nine parameters, from ObjectName to
        /// TemplateFile, are optional objects and are missing when omitted. Example: SendObject(To:
        /// a, Subject: s) sends acSendNoObject, missing, missing, a, missing, missing, s and three
        /// missing values. Because To, Cc and Bcc sit next to each other, named arguments keep each
        /// address list in its intended slot.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1377)]
        public virtual extern void SendObject([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcSendObjectType.acSendNoObject)] [global::System.Runtime.InteropServices.In()] Access.AcSendObjectType ObjectType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object ObjectName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object OutputFormat, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object To, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Cc, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Bcc, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Subject, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object MessageText, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object EditMessage, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object TemplateFile);
        
        /// <summary>
        /// ToolbarName is required; Show is optional and missing when omitted. Example:
        /// ShowToolbar(n) sends n and Type.Missing, which is different from passing an explicit
        /// value for Show.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1394)]
        public virtual extern void ShowToolbar([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object ToolbarName, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Show);
        
        /// <summary>
        /// ObjectType falls back to acDefault and ObjectName is missing when omitted, the same
        /// pattern as DeleteObject. Note that this method shares its name with the Save parameter
        /// of Close but has no link to it.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1453)]
        public virtual extern void Save([global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.DefaultParameterValueAttribute(Access.AcObjectType.acDefault)] [global::System.Runtime.InteropServices.In()] Access.AcObjectType ObjectType, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object ObjectName);
        
        /// <summary>
        /// MenuIndex is required, while CommandIndex, SubcommandIndex and Flag are optional and
        /// missing when omitted. Example: SetMenuItem(m) sends m followed by three Type.Missing
        /// values.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1454)]
        public virtual extern void SetMenuItem([global::System.Runtime.InteropServices.In()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] object MenuIndex, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object CommandIndex, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object SubcommandIndex, [global::System.Runtime.InteropServices.Optional()] [global::System.Runtime.InteropServices.MarshalAsAttribute(global::System.Runtime.InteropServices.UnmanagedType.Struct)] [global::System.Runtime.InteropServices.In()] object Flag);
        
        /// <summary>
        /// Command is the only parameter and is required. It is an AcCommand enum rather than an
        /// object, so it is passed as its integer value with no VARIANT boxing. The warning restore
        /// that follows closes the suppression opened at the top of the class body.
        /// </summary>
        [global::System.Runtime.CompilerServices.MethodImplAttribute(global::System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [global::System.Runtime.InteropServices.DispIdAttribute(1602)]
        public virtual extern void RunCommand([global::System.Runtime.InteropServices.In()] Access.AcCommand Command);
        #pragma warning restore 0108, 1591
    }
}

/*
 * Declares the managed view of a native COM component and the plumbing that carries its callbacks
 * back into .NET code. BFupProClass has no managed bodies: its methods, properties and events are
 * extern, so the runtime passes each call on to the COM object behind the IBFileUp interface. The
 * component reports back through the dispatch-only _IBFileUpEvents interface.
 * _IBFileUpEvents_SinkHelper implements that interface and forwards each callback to the delegate
 * stored in its matching field, with one delegate type per event. Strings cross the boundary as
 * BSTRs in both directions, and the DispIds on the class, the interface and the event interface
 * must match the native type library, or calls and callbacks reach the wrong member.
 */
namespace BFupProLib {

    /// <summary>
    /// ClassInterfaceType.None stops the runtime from generating a class interface, so COM reaches
    /// this object only through _IBFileUpEvents. FHidden keeps the type out of type browsers.
    /// </summary>
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    public sealed class _IBFileUpEvents_SinkHelper : _IBFileUpEvents {

        /// <summary>
        /// Target for DispId 1 callbacks, and null means the callback is dropped. All seven
        /// delegate fields are public, so any code holding the sink can assign them directly.
        /// Assigning with = replaces a delegate already held instead of adding to it, so two
        /// handlers only both run if they are combined into one multicast delegate first.
        /// </summary>
        public _IBFileUpEvents_OnCompleteEventHandler m_OnCompleteDelegate;

        /// <summary>
        /// Receives the DispId 2 callback together with its text argument.
        /// </summary>
        public _IBFileUpEvents_OnLogEventHandler m_OnLogDelegate;

        /// <summary>
        /// Receives the DispId 3 callback, which carries no arguments.
        /// </summary>
        public _IBFileUpEvents_OnStartEventHandler m_OnStartDelegate;

        /// <summary>
        /// Receives the DispId 4 callback, which carries no arguments.
        /// </summary>
        public _IBFileUpEvents_OnCancelEventHandler m_OnCancelDelegate;

        /// <summary>
        /// Receives the DispId 5 callback, which carries no arguments.
        /// </summary>
        public _IBFileUpEvents_OnClearEventHandler m_OnClearDelegate;

        /// <summary>
        /// Receives the DispId 6 callback together with its text argument.
        /// </summary>
        public _IBFileUpEvents_OnProgressEventHandler m_OnProgressDelegate;

        /// <summary>
        /// Receives the DispId 7 callback, which carries no arguments.
        /// </summary>
        public _IBFileUpEvents_OnChangedEventHandler m_OnChangedDelegate;

        public int m_dwCookie;

        /// <summary>
        /// Called by the component through IDispatch with DispId 1. The BSTR argument arrives
        /// already converted to a managed string and is passed on unchanged. When no delegate is
        /// set, the method returns without doing anything. An exception thrown by the delegate is
        /// not caught here, so it leaves this method and reaches the calling component as a failed
        /// call.
        /// </summary>
        public void OnComplete(System.String strResult) {
            if ((this.m_OnCompleteDelegate != null)) {
                this.m_OnCompleteDelegate(strResult);
                return;
            }
        }

        /// <summary>
        /// Same pattern as OnComplete for DispId 2: the log text is forwarded as is, and nothing
        /// happens while m_OnLogDelegate is null.
        /// </summary>
        public void OnLog(System.String strLog) {
            if ((this.m_OnLogDelegate != null)) {
                this.m_OnLogDelegate(strLog);
                return;
            }
        }

        /// <summary>
        /// DispId 3 callback with no arguments; it invokes m_OnStartDelegate only when that field
        /// is set.
        /// </summary>
        public void OnStart() {
            if ((this.m_OnStartDelegate != null)) {
                this.m_OnStartDelegate();
                return;
            }
        }

        /// <summary>
        /// DispId 4 callback; a null m_OnCancelDelegate turns it into a no-op.
        /// </summary>
        public void OnCancel() {
            if ((this.m_OnCancelDelegate != null)) {
                this.m_OnCancelDelegate();
                return;
            }
        }

        /// <summary>
        /// DispId 5 callback; a null m_OnClearDelegate turns it into a no-op.
        /// </summary>
        public void OnClear() {
            if ((this.m_OnClearDelegate != null)) {
                this.m_OnClearDelegate();
                return;
            }
        }

        /// <summary>
        /// DispId 6 callback. Each call forwards one message string, so a handler sees the messages
        /// one by one, in the order the component sends them.
        /// </summary>
        public void OnProgress(System.String strMsg) {
            if ((this.m_OnProgressDelegate != null)) {
                this.m_OnProgressDelegate(strMsg);
                return;
            }
        }

        /// <summary>
        /// DispId 7 callback, the last in the event interface; a null m_OnChangedDelegate turns it
        /// into a no-op.
        /// </summary>
        public void OnChanged() {
            if ((this.m_OnChangedDelegate != null)) {
                this.m_OnChangedDelegate();
                return;
            }
        }

        /// <summary>
        /// Internal, so only code in this assembly can create a sink. Every delegate starts null
        /// and the int starts at zero, so a new sink ignores every callback until a field is
        /// assigned.
        /// </summary>
        internal _IBFileUpEvents_SinkHelper() {
            this.m_dwCookie = 0;
            this.m_OnCompleteDelegate = null;
            this.m_OnLogDelegate = null;
            this.m_OnStartDelegate = null;
            this.m_OnCancelDelegate = null;
            this.m_OnClearDelegate = null;
            this.m_OnProgressDelegate = null;
            this.m_OnChangedDelegate = null;
        }
    }

    /// <summary>
    /// ComImport marks this as a declaration of an existing COM class. Constructing it with new
    /// asks COM to create the object registered under this Guid, and FCanCreate marks the class as
    /// creatable. ComSourceInterfaces names the event interface by its full type name in a
    /// null-separated list that ends with a double null.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FCanCreate)]
    [System.Runtime.InteropServices.ComSourceInterfaces("BFupProLib._IBFileUpEvents\0\0")]
    [System.Runtime.InteropServices.Guid("86528E0B-203E-484B-93A2-CA3C98C00FD1")]
    [System.Runtime.InteropServices.ClassInterface(System.Runtime.InteropServices.ClassInterfaceType.None)]
    public class BFupProClass : BFupProLib.IBFileUp, BFupProLib.BFupPro, _IBFileUpEvents_Event {

        /// <summary>
        /// extern together with InternalCall means the runtime supplies the body and forwards the
        /// call to the COM object. DispId 12 matches IBFileUp.Start, and the int returned is the
        /// component's own value, which this code does not interpret.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(12)]
        public virtual extern int Start();

        /// <summary>
        /// DispIds 15 and 16 on Cancel and Clear match the same members on IBFileUp. The numbering
        /// has gaps, which come from the type library and must not be filled in or renumbered.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(15)]
        public virtual extern int Cancel();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(16)]
        public virtual extern int Clear();

        /// <summary>
        /// UnmanagedType.Struct marshals the object as a VARIANT, so any value that fits in a
        /// VARIANT can be passed, for example a string or an int.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(25)]
        public virtual extern void Debug([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object data);

        /// <summary>
        /// The C# compiler writes the default for opt into the caller, so DebugClear() sends 0 to
        /// the component.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(26)]
        public virtual extern void DebugClear([System.Runtime.InteropServices.In()] int opt = 0);

        /// <summary>
        /// Both strings are marshaled in only, as BSTRs, and a null string becomes a null BSTR. The
        /// component returns an int whose meaning is not defined in this code.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(44)]
        public virtual extern int UpLoad([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string URL, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FilePath);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(45)]
        public virtual extern int DownLoad([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string URL, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FilePath);

        /// <summary>
        /// The result comes back as a BSTR and is converted to a managed string. Both parameters
        /// are optional, so a call with no arguments passes the default values written here.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispId(60)]
        public virtual extern string BrowseFile([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Para = "", [System.Runtime.InteropServices.In()] int pos = 0);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispId(61)]
        public virtual extern string BrowseFolder([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Para = "", [System.Runtime.InteropServices.In()] int pos = 0);

        /// <summary>
        /// Write-only: with only a setter declared, reading FireEvent from C# does not compile. The
        /// property DispIds 1 to 8 belong to IBFileUp and do not clash with DispIds 1 to 7 on
        /// _IBFileUpEvents, because each interface has its own numbering.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        public virtual extern int FireEvent {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            set;
        }

        [System.Runtime.InteropServices.DispId(2)]
        public virtual extern int ShowDialog {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            set;
        }

        [System.Runtime.InteropServices.DispId(3)]
        public virtual extern int Passive {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            set;
        }

        [System.Runtime.InteropServices.DispId(4)]
        public virtual extern int Replace {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            set;
        }

        [System.Runtime.InteropServices.DispId(5)]
        public virtual extern int Refresh {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            set;
        }

        /// <summary>
        /// The param attribute marshals the assigned value to the component as a BSTR; Modified at
        /// DispId 7 follows the same rule.
        /// </summary>
        [System.Runtime.InteropServices.DispId(6)]
        public virtual extern string ProxyFtp {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(6)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispId(7)]
        public virtual extern string Modified {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(7)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Header is the only property with a getter and has no setter; the BSTR it returns is
        /// converted to a managed string.
        /// </summary>
        [System.Runtime.InteropServices.DispId(8)]
        public virtual extern string Header {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispId(8)]
            get;
        }

        /// <summary>
        /// These event accessors have no managed bodies, because the runtime supplies them for this
        /// ComImport class. Each event uses the delegate type whose signature matches the member of
        /// the same name on _IBFileUpEvents, which lets a sink pass arguments straight through.
        /// </summary>
        public virtual extern event _IBFileUpEvents_OnCompleteEventHandler OnComplete;

        public virtual extern event _IBFileUpEvents_OnLogEventHandler OnLog;

        public virtual extern event _IBFileUpEvents_OnStartEventHandler OnStart;

        public virtual extern event _IBFileUpEvents_OnCancelEventHandler OnCancel;

        public virtual extern event _IBFileUpEvents_OnClearEventHandler OnClear;

        public virtual extern event _IBFileUpEvents_OnProgressEventHandler OnProgress;

        public virtual extern event _IBFileUpEvents_OnChangedEventHandler OnChanged;
    }

    /// <summary>
    /// The dual interface behind BFupProClass. The flags combine dual and dispatchable,
    /// so members can be called through vtable or IDispatch; member order and DispIds must stay
    /// aligned with the native type library.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDual | System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.Guid("77B0FC99-C52F-4687-B716-8E4829FD5535")]
    public interface IBFileUp {

        /// <summary>
        /// The C# declarations do not set PreserveSig, so a failing HRESULT from the component is
        /// raised as a COMException, and the int shown is the separate return value.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(12)]
        int Start();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(15)]
        int Cancel();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(16)]
        int Clear();

        /// <summary>
        /// The VARIANT marshaling must match the Debug declaration on BFupProClass; if the two
        /// differ, calls through the class and through the interface will disagree.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(25)]
        void Debug([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.Struct)] object data);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(26)]
        void DebugClear([System.Runtime.InteropServices.In()] int opt = 0);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(44)]
        int UpLoad([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string URL, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FilePath);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(45)]
        int DownLoad([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string URL, [System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string FilePath);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispId(60)]
        string BrowseFile([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Para = "", [System.Runtime.InteropServices.In()] int pos = 0);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
        [System.Runtime.InteropServices.DispId(61)]
        string BrowseFolder([System.Runtime.InteropServices.In()] [System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string Para = "", [System.Runtime.InteropServices.In()] int pos = 0);

        /// <summary>
        /// Setter-only properties, as on the class: the interface offers no way to read FireEvent,
        /// ShowDialog, Passive, Replace or Refresh back.
        /// </summary>
        [System.Runtime.InteropServices.DispId(1)]
        int FireEvent {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(1)]
            set;
        }

        [System.Runtime.InteropServices.DispId(2)]
        int ShowDialog {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(2)]
            set;
        }

        [System.Runtime.InteropServices.DispId(3)]
        int Passive {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(3)]
            set;
        }

        [System.Runtime.InteropServices.DispId(4)]
        int Replace {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(4)]
            set;
        }

        [System.Runtime.InteropServices.DispId(5)]
        int Refresh {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(5)]
            set;
        }

        [System.Runtime.InteropServices.DispId(6)]
        string ProxyFtp {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(6)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        [System.Runtime.InteropServices.DispId(7)]
        string Modified {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [System.Runtime.InteropServices.DispId(7)]
            [param: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            set;
        }

        /// <summary>
        /// Getter-only, and the BSTR return is converted to a managed string, so a caller holding
        /// only IBFileUp can read Header as well.
        /// </summary>
        [System.Runtime.InteropServices.DispId(8)]
        string Header {
            [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
            [return: System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)]
            [System.Runtime.InteropServices.DispId(8)]
            get;
        }
    }

    /// <summary>
    /// Outgoing event interface. InterfaceIsIDispatch makes it dispatch only, so the component calls
    /// these members by DispId 1 to 7 and the method order here does not affect routing.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FDispatchable)]
    [System.Runtime.InteropServices.InterfaceType(System.Runtime.InteropServices.ComInterfaceType.InterfaceIsIDispatch)]
    [System.Runtime.InteropServices.Guid("FEE5B339-C811-4A1E-9CC4-BD2DDD1F3DEA")]
    public interface _IBFileUpEvents {

        /// <summary>
        /// strResult comes in as a BSTR, and _IBFileUpEvents_SinkHelper.OnComplete receives it as a
        /// managed string.
        /// </summary>
        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(1)]
        void OnComplete([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strResult);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(2)]
        void OnLog([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strLog);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(3)]
        void OnStart();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(4)]
        void OnCancel();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(5)]
        void OnClear();

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(6)]
        void OnProgress([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strMsg);

        [System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.InternalCall)]
        [System.Runtime.InteropServices.DispId(7)]
        void OnChanged();
    }

    /// <summary>
    /// ComVisible(false) keeps these delegate types out of what COM sees. They exist only on the
    /// managed side, to hold handlers for the sink fields and the class events.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IBFileUpEvents_OnCancelEventHandler();

    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IBFileUpEvents_OnChangedEventHandler();

    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IBFileUpEvents_OnClearEventHandler();

    /// <summary>
    /// Its parameter has the same shape as OnComplete on _IBFileUpEvents, so the sink hands its
    /// argument over without any conversion.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IBFileUpEvents_OnCompleteEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strResult);

    /// <summary>
    /// Same BSTR parameter as OnLog, so the log text reaches the handler as a managed string.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IBFileUpEvents_OnLogEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strLog);

    /// <summary>
    /// Same BSTR parameter as OnProgress, so each message reaches the handler as a managed string.
    /// </summary>
    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IBFileUpEvents_OnProgressEventHandler([System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.BStr)] string strMsg);

    [System.Runtime.InteropServices.ComVisible(false)]
    public delegate void _IBFileUpEvents_OnStartEventHandler();
}

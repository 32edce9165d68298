namespace BFupProLib {

    /// <summary>
    /// The coclass interface: it carries the default interface's IID, so New BFupPro creates
    /// BFupProClass and the component's events are reachable through the same reference.
    /// </summary>
    [System.Runtime.InteropServices.ComImport()]
    [System.Runtime.InteropServices.Guid("77B0FC99-C52F-4687-B716-8E4829FD5535")]
    [System.Runtime.InteropServices.CoClass(typeof(BFupProClass))]
    public interface BFupPro : IBFileUp, _IBFileUpEvents_Event {
    }

    /// <summary>
    /// Managed view of the outgoing interface; subscribing goes through the event provider,
    /// which advises a sink helper on the component's connection point.
    /// </summary>
    [System.Runtime.InteropServices.ComEventInterface(typeof(_IBFileUpEvents), typeof(_IBFileUpEvents_EventProvider))]
    [System.Runtime.InteropServices.TypeLibType(System.Runtime.InteropServices.TypeLibTypeFlags.FHidden)]
    [System.Runtime.InteropServices.ComVisible(false)]
    public interface _IBFileUpEvents_Event {

        event _IBFileUpEvents_OnCompleteEventHandler OnComplete;

        event _IBFileUpEvents_OnLogEventHandler OnLog;

        event _IBFileUpEvents_OnStartEventHandler OnStart;

        event _IBFileUpEvents_OnCancelEventHandler OnCancel;

        event _IBFileUpEvents_OnClearEventHandler OnClear;

        event _IBFileUpEvents_OnProgressEventHandler OnProgress;

        event _IBFileUpEvents_OnChangedEventHandler OnChanged;
    }
}

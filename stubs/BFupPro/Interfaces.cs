// Stands in for the interop types of the BFupPro native upload component (Interop.BFupProLib):
// only the members and events the program uses, under the same names.
namespace BFupProLib {

    public delegate void _IBFileUpEvents_OnCompleteEventHandler(string strResult);

    public delegate void _IBFileUpEvents_OnLogEventHandler(string strLog);

    public delegate void _IBFileUpEvents_OnProgressEventHandler(string strMsg);

    public interface IBFileUp {
        int Cancel();
        int Clear();
        int UpLoad(string URL, string FilePath);
        int DownLoad(string URL, string FilePath);
        int FireEvent { get; set; }
        int ShowDialog { get; set; }
        int Passive { get; set; }
        int Replace { get; set; }
        int Refresh { get; set; }
        string ProxyFtp { get; set; }
        string Modified { get; set; }
        string Header { get; }
    }

    public interface _IBFileUpEvents_Event {
        event _IBFileUpEvents_OnCompleteEventHandler OnComplete;
        event _IBFileUpEvents_OnLogEventHandler OnLog;
        event _IBFileUpEvents_OnProgressEventHandler OnProgress;
    }

    public interface BFupPro : IBFileUp, _IBFileUpEvents_Event {
    }
}

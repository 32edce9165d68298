// Stands in for the ADODB COM library's CursorLocationEnum (only the value the project sets).
namespace ADODB {

    public enum CursorLocationEnum {
        adUseClient = 3
    }
}

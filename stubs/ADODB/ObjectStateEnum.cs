// Stands in for the ADODB COM library's ObjectStateEnum (only the values the project reads).
namespace ADODB {

    public enum ObjectStateEnum {
        adStateClosed = 0,
        adStateOpen = 1
    }
}

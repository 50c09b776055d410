// Stand-in for the ADODB (ActiveX Data Objects) enumerations that PRINEREX names: cursor, lock, state,
// edit mode, search direction, batch affect, data type and parameter direction values.
namespace ADODB
{
    public enum CursorTypeEnum { adOpenUnspecified = -1, adOpenForwardOnly = 0, adOpenKeyset = 1, adOpenDynamic = 2, adOpenStatic = 3 }

    public enum LockTypeEnum { adLockUnspecified = -1, adLockReadOnly = 1, adLockPessimistic = 2, adLockOptimistic = 3, adLockBatchOptimistic = 4 }

    public enum CursorLocationEnum { adUseServer = 2, adUseClient = 3 }

    public enum ObjectStateEnum { adStateClosed = 0, adStateOpen = 1 }

    public enum EditModeEnum { adEditNone = 0, adEditInProgress = 1, adEditAdd = 2 }

    public enum SearchDirectionEnum { adSearchBackward = -1, adSearchForward = 1 }

    public enum AffectEnum { adAffectCurrent = 1, adAffectGroup = 2, adAffectAll = 3 }

    public enum DataTypeEnum { adVarChar = 200, adVarWChar = 202 }

    public enum ParameterDirectionEnum { adParamInput = 1 }
}

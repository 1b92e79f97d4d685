using SubscribSymbols.gclass;

namespace LorvaNor
{
    public partial class Graph
    {
        // Exchange of the charted instrument (exh) and of the benchmark index / symbol lists (cmgargs).
        ExchangeHelper exh, cmgargs;

        // Runs DoUpdate on the window's thread (UpdateWatch hands it to BeginInvoke).
        delegate void DoUpdateDelegate();
    }

    /// <summary>Feed field ids (the field dictionary, Config/FIELDS.DEF) the live tick path reads.</summary>
    public enum FIDS
    {
        LAST_TRADED_PRICE = 10,
        TRADE_TIME = 22
    }

    /// <summary>
    /// CiField.p_State: 1 once a tick changed the field, 0 after it was drawn (027's marketFidState).
    /// </summary>
    public enum FieldState
    {
        FS_STALE = SubscribSymbols.Enums.marketFidState.NoChange,
        FS_READY = SubscribSymbols.Enums.marketFidState.Modified
    }
}

/*
 * Holds the identity and display settings of one exchange as plain read/write properties: its
 * name, prefix, type, venue, two colour strings and a list of segment names.
 */
using System.Collections.Generic;

namespace PluginInterface
{
    public class ExchangeHelperProperties
    {
        string ExgName; string ExgPrefix; string ExgType;
        string Venue;
        string ExchangeColor;
        string TradetoTradeColor;
        System.Collections.Generic.List<string> segmentNode;
        public string SetGetExgName { get{ return ExgName; } set {ExgName=value;} }
        public string SetGetExgPrefix { get { return ExgPrefix; } set { ExgPrefix = value; } }
        public string SetGetExgType { get { return ExgType; } set { ExgType = value; } }
        public string SetGetVenue { get { return Venue; } set { Venue = value; } }

        public string SetExchangeColor { get { return ExchangeColor; } set { ExchangeColor = value; } }

        public string SetTradetoTradeColor { get { return TradetoTradeColor; } set { TradetoTradeColor = value; } }

        /// <summary>
        /// The setter stores the caller's list reference, so later changes the caller makes to that
        /// list show up here. It is null until set.
        /// </summary>
        public List<string> getsetsegmentNode { get { return segmentNode; } set { segmentNode = value; } }
    }
}

/*
 * Declares two workspace layout styles and MsgStruct, the message record that
 * UpdateMessage.UpdateMessageArea receives: time, text, title, colour and font.
 */
using System;
using System.Drawing;
using SubscribSymbols.gclass;
using System.Windows.Forms;
using Timer = System.Windows.Forms.Timer;

namespace SubscribSymbols.MarketWatch
{
    public enum WorkSpaceStyle
    {
        STYLE_SPLITTER,
        STYLE_CASCADE
    }
    public struct MsgStruct
    {
        public String Time;
        public String Msg;
        public String MsgTitle;
        public Color MsgColor;
        public Font Font;
    }
}

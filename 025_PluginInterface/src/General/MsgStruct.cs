/*
 * Bundles one message's time, text, title and display colour as a value type.
 */
using System;
using System.Drawing;

namespace PluginInterface.General
{
    public struct MsgStruct
    {
        public String Time;
        public String Msg;
        public String MsgTitle;
        public Color MsgColor;
    }

}

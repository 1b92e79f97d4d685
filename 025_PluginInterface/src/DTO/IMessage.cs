/*
 * Declares what every message exposes: a read/write integer message type and five read/write
 * free-form string slots.
 */
using System;


namespace PluginInterface.DTO
{
    public interface IMessage
    { 
        int getsetMessageType { get; set; }
        String  getsetMisc1{ get; set; }
        String  getsetMisc2 { get; set; }
        String  getsetMisc3 { get; set; }
        String  getsetMisc4 { get; set; }
        String  getsetMisc5 { get; set; }
    }
}

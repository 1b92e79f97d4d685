/*
 * Contract for a transport: test it, exchange bytes, subscribe, attach a data handler, send with a
 * timeout, and disconnect.
 */
using System;
using FEAPI.Utility;

namespace FEAPI
{
    public interface IConnection
    {
        bool TestConnection(Config pConfig);
        Byte[] Connect(Config oConfig,Byte[] msg);
        void Subscribe(Config oConfig);
        void addDataHandler(DataHandlerImp handle, Config oConfig);
        void Disconnect();
        bool sendData(byte[] buffer, int timeout);
        void InteruptPacketProcessingThread();
    }
}

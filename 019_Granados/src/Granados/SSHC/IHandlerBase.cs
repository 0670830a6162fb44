/*
 * Callback contracts for data consumers: every handler hears about closure and errors, and
 * receives either byte ranges or strings.
 */
using System;

namespace Granados.SSHC
{
    interface IHandlerBase
    {
        void OnClosed();
        void OnError(Exception error, string msg);
    }

    interface IByteArrayHandler : IHandlerBase
    {
        void OnData(byte[] data, int offset, int length);
    }

    interface IStringHandler : IHandlerBase
    {
        void OnString(string data);
    }
}

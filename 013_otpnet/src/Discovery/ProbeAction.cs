/*
 * Bit flags naming probe handshake steps; values combine bitwise.
 */
using System;

namespace otpnet.Discovery {
    [Flags()]
    internal enum ProbeAction {
        None = 0,
        ClientHello = 1 << 0,
        ServerHello = 1 << 1,
    }
}

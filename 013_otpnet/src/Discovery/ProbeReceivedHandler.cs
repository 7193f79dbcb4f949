/*
 * Delegate signature for callbacks that are handed a received Probe.
 */
namespace otpnet.Discovery {
    internal delegate void ProbeReceivedHandler(Probe probe);
}

/*
 * Supplies the base address that portal requests are built on.
 */
using System;

namespace cytelor
{
    public interface IPortalConfig
    {
        Uri BaseUri { get; }
    }
}

/*
 * An exception with a fixed message, raised when a root folder cannot be found.
 */
using System;

namespace cytelor.Business
{
    public class RootFolderNotFoundException : Exception {
        public RootFolderNotFoundException() : base("Root folder could not be found") { }
    }
}

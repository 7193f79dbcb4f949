// Stand-in for the Apitron PDF Rasterizer's settings (Apitron.PDF.Rasterizer.Configuration). The
// settings are kept as given; PDFium (through Docnet.Core) manages its own memory.
namespace Apitron.PDF.Rasterizer.Configuration
{
    public enum MemoryAllocationMode
    {
        MemoryMappedFiles,
        Economy
    }

    public class EngineSettings
    {
        public long ResourceSizeLimit { get; set; }
        public MemoryAllocationMode MemoryAllocationMode { get; set; }
    }

    public class RenderingSettings
    {
    }
}

namespace Apitron.PDF.Rasterizer.ErrorHandling
{
    /// <summary>Thrown when the stream holds no readable PDF.</summary>
    public class PdfReadException : System.Exception
    {
        public PdfReadException(string message, System.Exception inner) : base(message, inner) { }
    }
}

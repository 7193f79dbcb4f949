namespace Renbevia.DotNetDSI.DataEngine
{
    /// <summary>
    /// A result that carries only the number of rows a query affected (see <see cref="IResult.RowCount"/>).
    /// </summary>
    public interface IRowCountResult : IResult
    {
    }
}

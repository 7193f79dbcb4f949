
/*
 * Pairs a state's integer StateID with its Name, so states can be looked up either way.
 */
namespace cytelor.Data
{
    public interface IState
    {
        #region Properties
        int StateID { get; set; }
        string Name { get; set; }
        #endregion
    }
}

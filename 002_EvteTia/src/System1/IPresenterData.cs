namespace EvteTia.System1
{
    /// <summary>
    /// Marker for the objects a presenter hands to the program.
    /// </summary>
    public interface IPresenterData
    {
    }
}

namespace BraleNo.System1
{
    /// <summary>
    /// Marker for the objects in the program's own format.
    /// </summary>
    public interface IPresenterData
    {
    }
}

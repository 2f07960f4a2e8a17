namespace BraleNo.System1
{
    /// <summary>
    /// Marker for the raw objects read from a scale's CSV files.
    /// </summary>
    public interface IScaleRawData
    {
    }
}

namespace EvteTia.System1
{
    /// <summary>
    /// Marker for the raw objects read from a scale.
    /// </summary>
    public interface IScaleRawData
    {
    }
}

/*
 * Contract for turning one raw scale record into a presenter data object.
 */
using BraleNo;

namespace BraleNo.System1
{
    public interface IPresenter<in T, out Z> where T : IScaleRawData where Z : IPresenterData
    {
        Z Convert(T rawData);
    }
}

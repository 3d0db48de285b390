/*
 * Declares a generic pair of operations that mask and unmask a value, each returning the same type
 * it takes.
 */
namespace GalraNo.Hie.Gateway.AdminChannel
{
    public interface IDataMasker<T>
    {
        T Mask(T obj);
        T UnMask(T obj);
    }
}

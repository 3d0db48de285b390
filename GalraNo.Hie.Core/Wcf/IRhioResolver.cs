namespace GalraNo.Hie.Core.Wcf
{
    public interface IRhioResolver
    {
    }
}

namespace BelnoRen
{
    /// <summary>Marks the exceptions raised when an item of the same name already exists (file, folder, object).</summary>
    public interface INameCollisionException
    {
    }
}

/*
 * Abstracts key-based string lookup of settings so callers can swap the source.
 */
namespace AlneBex.Core.Client.AppSettings
{
    public interface IAppSettings
    {
        string GetValue(string key);
    }
}

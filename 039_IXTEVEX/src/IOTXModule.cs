/*
 * Contract for modules that App starts on the thread pool and stops on shutdown.
 */
namespace IXTEVEX
{
    public interface IOTXModule
    {
        void Initialize();

        void Uninitialize();
    }
}

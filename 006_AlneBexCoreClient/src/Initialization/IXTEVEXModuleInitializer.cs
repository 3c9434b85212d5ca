/*
 * Abstract base whose subclasses define paired module setup and teardown steps.
 */
namespace AlneBex.Core.Client.Initialization
{
    public abstract class IXTEVEXModuleInitializer
    {
        public abstract void Initialize();
        public abstract void Uninitialize();
    }
}

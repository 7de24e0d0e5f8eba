using Castle.Windsor;

namespace Jalrerex.Container
{
    /// <summary>The components (services) that the host registered by name in the application's container.</summary>
    public class ComponentService
    {
        private readonly IWindsorContainer container;

        public ComponentService(IWindsorContainer container)
        {
            this.container = container;
        }

        /// <summary>The component registered under that name, or null when there is none.</summary>
        public object GetComponent(string componentId)
        {
            return container.Kernel.HasComponent(componentId) ? container.Resolve<object>(componentId) : null;
        }
    }
}

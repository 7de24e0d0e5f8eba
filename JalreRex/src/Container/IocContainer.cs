using System.Collections.Concurrent;
using Castle.Windsor;

namespace Jalrerex.Container
{
    /// <summary>The application's one inversion-of-control container (Castle Windsor).</summary>
    public sealed class IocContainer
    {
        private static readonly IocContainer instance = new IocContainer();
        private readonly IWindsorContainer container = new Contenedor();

        private IocContainer()
        {
        }

        public static IocContainer Instance
        {
            get { return instance; }
        }

        public IWindsorContainer GetContainer()
        {
            return container;
        }

        /// <summary>Windsor's container, except that a service nothing registered resolves to null, as its callers expect.</summary>
        private sealed class Contenedor : WindsorContainer, IWindsorContainer
        {
            T IWindsorContainer.Resolve<T>()
            {
                return Kernel.HasComponent(typeof(T)) ? Resolve<T>() : default(T);
            }
        }
    }

    /// <summary>Keeps one object of type T per project session id.</summary>
    public abstract class Container<T> where T : class
    {
        /// <summary>The objects kept, by session id; subclasses fill it.</summary>
        protected readonly ConcurrentDictionary<string, T> instancias = new ConcurrentDictionary<string, T>();

        /// <summary>Forgets the object kept for the session.</summary>
        public virtual void Release(string id)
        {
            T instancia;
            instancias.TryRemove(id, out instancia);
        }
    }
}

/*
 * Maps service types to factory delegates and resolves them, falling back to a parent container
 * when a type is not registered locally. A local hit runs the stored factory on every Resolve call
 * rather than caching an instance.
 */
using System;
using System.Collections.Generic;

namespace DevExpress.Design.UI {
    public class ServiceContainer : IServiceContainer {
        protected IServiceContainer parentContainer;
        /// <summary>
        /// Created on the first Register call, so it stays null in a container with no
        /// registrations.
        /// </summary>
        protected IDictionary<Type, Func<object>> serviceInitializers;
        public ServiceContainer(IServiceContainer parentContainer) {
            this.parentContainer = parentContainer;
        }
        /// <summary>
        /// The factory is stored under the Service key, so resolving Service returns the
        /// ServiceProvider instance.
        /// </summary>
        public void Register<Service, ServiceProvider>(Func<ServiceProvider> initializer) where ServiceProvider : Service {
            Register(typeof(Service), () => initializer());
        }
        public void Register<Service>(Func<Service> initializer) {
            Register(typeof(Service), () => initializer());
        }
        public void Register<Service, ServiceProvider>() where ServiceProvider : Service, new() {
            Register(typeof(Service), () => new ServiceProvider());
        }
        void Register(Type key, Func<object> initializer) {
            if(this.serviceInitializers == null) this.serviceInitializers = new Dictionary<Type, Func<object>>();
            // Indexer assignment means registering the same type again replaces the earlier
            // factory instead of throwing.
            this.serviceInitializers[key] = initializer;
        }
        public virtual Service Resolve<Service>() {
            Func<object> initializer;
            if(this.serviceInitializers != null && this.serviceInitializers.TryGetValue(typeof(Service), out initializer))
                return (Service)initializer();
            else {
                // Lookup climbs the parent chain, so a local registration shadows one in any
                // ancestor.
                if(this.parentContainer != null)
                    return parentContainer.Resolve<Service>();
            }
            // Reached only when this container has no registration and no parent.
            throw new ResolveServiceException<Service>();
        }
        protected class ResolveServiceException<Service> : Exception {
            public ResolveServiceException() : base(typeof(Service).ToString() + " service is not registered") { }
        }
    }
}

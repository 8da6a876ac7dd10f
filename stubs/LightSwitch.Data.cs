// Stand-in for the application framework (Microsoft.LightSwitch.*), its data part: entity definitions
// hosting their implementations, the data service and its entity sets, the data workspace, and the
// generated implementation's bases (data service factory, domain context) with the interfaces between them.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.Linq;
using System.ServiceModel.DomainServices.Client;
using Microsoft.LightSwitch.Framework.Client;
using Microsoft.LightSwitch.Internal;

namespace Microsoft.LightSwitch
{
    public interface IDataService
    {
        IDataServiceImplementation Implementation { get; set; }
    }
}

namespace Microsoft.LightSwitch.Internal
{
    public interface ITypeMappingProvider
    {
        Type GetImplementationType(Type definitionType);
    }

    public interface IDataServiceFactory
    {
        TDataService CreateDataService<TDataService>() where TDataService : class, IDataService;
    }

    public interface IDataServiceImplementation
    {
        // A new implementation of the definition type, added to its entity set.
        IEntityImplementation CreateEntityImplementation<T>();

        // Loads what the named query answers into the entity set of the implementation type.
        IEnumerable<IEntityImplementation> ExecuteQuery(Type implementationType, string queryName);

        void SaveChanges();
    }

    public interface IEntityImplementation
    {
        IEntityImplementationHost Host { get; }

        void Initialize(IEntityImplementationHost host);
    }

    public interface IEntityImplementationHost
    {
        bool IsNewlyAdded { get; }

        void RaisePropertyChanged(string propertyName);
    }
}

namespace Microsoft.LightSwitch.Framework
{
    // An entity definition: the application's view of an entity, hosting the implementation that holds its data.
    public abstract class EntityObject : IEntityImplementationHost, INotifyPropertyChanged
    {
        public event PropertyChangedEventHandler PropertyChanged;

        protected IEntityImplementation ImplementationObject { get; private set; }

        private Entity Entity => (Entity)ImplementationObject;

        bool IEntityImplementationHost.IsNewlyAdded => Entity.EntityState == EntityState.New;

        void IEntityImplementationHost.RaisePropertyChanged(string propertyName) => PropertyChanged?.Invoke(this, new PropertyChangedEventArgs(propertyName));

        internal bool IsDeleted => Entity.EntityState == EntityState.Deleted || Entity.EntityState == EntityState.Detached;

        public void Delete() => Entity.EntitySet.Remove(Entity);

        // The definition that hosts the implementation: the one it already has, or a new one.
        public static T FromImplementation<T>(IEntityImplementation implementation) where T : EntityObject, new()
        {
            if (implementation == null) return null;
            if (implementation.Host is T known) return known;
            var definition = new T { ImplementationObject = implementation };
            implementation.Initialize(definition);
            return definition;
        }

        protected static IEntityImplementation ImplementationOf(EntityObject definition) => definition?.ImplementationObject;
    }

    public abstract class EntityObject<TImplementation> : EntityObject where TImplementation : class, IEntityImplementation
    {
        protected TImplementation Implementation => (TImplementation)ImplementationObject;
    }

    public sealed class EntitySet<T> : IEnumerable<T> where T : EntityObject, new()
    {
        private readonly IDataService _dataService;
        private readonly string _name;

        internal EntitySet(IDataService dataService, string name)
        {
            _dataService = dataService;
            _name = name;
        }

        public T AddNew() => EntityObject.FromImplementation<T>(_dataService.Implementation.CreateEntityImplementation<T>());

        // Runs the set's "_All" query.
        public IEnumerator<T> GetEnumerator()
        {
            Type implementationType = ClientRuntime.Exports.GetExportedValue<ITypeMappingProvider>().GetImplementationType(typeof(T));
            return _dataService.Implementation.ExecuteQuery(implementationType, _name + "_All").Select(EntityObject.FromImplementation<T>).GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public abstract class DataService : IDataService
    {
        public IDataServiceImplementation Implementation { get; set; }

        protected EntitySet<T> GetEntitySet<T>(string name) where T : EntityObject, new() => new EntitySet<T>(this, name);
    }
}

namespace Microsoft.LightSwitch.Framework.Client
{
    // The data services of one screen, each made once through the exported factory.
    public abstract class DataWorkspaceObject
    {
        private readonly Dictionary<Type, IDataService> _dataServices = new Dictionary<Type, IDataService>();

        protected T GetDataService<T>() where T : class, IDataService
        {
            if (!_dataServices.TryGetValue(typeof(T), out IDataService dataService))
                _dataServices[typeof(T)] = dataService = ClientRuntime.Exports.GetExportedValue<IDataServiceFactory>().CreateDataService<T>();
            return (T)dataService;
        }

        public void SaveChanges()
        {
            foreach (IDataService dataService in _dataServices.Values) dataService.Implementation.SaveChanges();
        }
    }
}

namespace Microsoft.LightSwitch.ClientGenerated.Implementation
{
    public abstract class DataServiceFactory : IDataServiceFactory
    {
        protected virtual IDataService CreateDataService(Type dataServiceType) =>
            throw new ArgumentException("No data service " + dataServiceType.Name + ".");

        protected virtual IDataServiceImplementation CreateDataServiceImplementation<TDataService>(TDataService dataService) =>
            throw new ArgumentException("No implementation of " + typeof(TDataService).Name + ".");

        TDataService IDataServiceFactory.CreateDataService<TDataService>()
        {
            var dataService = (TDataService)CreateDataService(typeof(TDataService));
            dataService.Implementation = CreateDataServiceImplementation(dataService);
            return dataService;
        }
    }

    // A data service's implementation: its entities, kept in an entity container and loaded from
    // and saved to the server through a domain client.
    public abstract class DomainContext : IDataServiceImplementation
    {
        private readonly DomainClient _domainClient;
        private EntityContainer _entityContainer;

        protected DomainContext(IDataService dataService, DomainClient domainClient) => _domainClient = domainClient;

        // The server's domain service at that address.
        public static DomainClient CreateWcfDomainClient<TContract>(Uri serviceUri) => InMemoryServer.At<TContract>(serviceUri);

        public EntityContainer EntityContainer => _entityContainer ??= CreateEntityContainer();

        protected abstract EntityContainer CreateEntityContainer();

        protected abstract IEntityImplementation CreateEntityImplementation<T>();

        IEntityImplementation IDataServiceImplementation.CreateEntityImplementation<T>()
        {
            IEntityImplementation implementation = CreateEntityImplementation<T>();
            EntityContainer.GetEntitySet(implementation.GetType()).Add((Entity)implementation);
            return implementation;
        }

        public IEnumerable<IEntityImplementation> ExecuteQuery(Type implementationType, string queryName)
        {
            // This stub's domain client runs a query synchronously by name and hands back its
            // results at once, so the merged entities return in the same call; a WCF RIA Services
            // domain client instead queries asynchronously, through BeginQuery and EndQuery.
            QueryResult result = _domainClient.Query(queryName);
            foreach (Entity included in result.IncludedResults) EntityContainer.GetEntitySet(included.GetType()).Merge(included);
            EntitySet entitySet = EntityContainer.GetEntitySet(implementationType);
            return result.RootResults.Select(entitySet.Merge).Where(e => e != null).Cast<IEntityImplementation>().ToList();
        }

        // Submits what was added, edited and deleted, and takes back what the server stored.
        public void SaveChanges()
        {
            var changes = new List<ChangeSetEntry>();
            foreach (EntitySet entitySet in EntityContainer.EntitySets)
            {
                foreach (Entity entity in entitySet.Entities.Where(e => e.EntityState == EntityState.New))
                    changes.Add(new ChangeSetEntry(changes.Count, entity, EntityOperationType.Insert));
                foreach (Entity entity in entitySet.Entities.Where(e => e.EntityState == EntityState.Modified))
                    changes.Add(new ChangeSetEntry(changes.Count, entity, EntityOperationType.Update));
                foreach (Entity entity in entitySet.Deleted)
                    changes.Add(new ChangeSetEntry(changes.Count, entity, EntityOperationType.Delete));
            }
            if (changes.Count == 0) return;
            // Submitting here is also synchronous, where the RIA Services domain client submits
            // asynchronously through BeginSubmit and EndSubmit. Each returned entry is matched to
            // the entity that was sent by its Id, which is the entry's index in changes.
            foreach (ChangeSetEntry stored in _domainClient.Submit(changes))
            {
                Entity entity = changes[stored.Id].Entity;
                if (stored.Operation == EntityOperationType.Delete)
                {
                    entity.EntitySet.Deleted.Remove(entity);
                    entity.EntityState = EntityState.Detached;
                    continue;
                }
                entity.CopyFrom(stored.Entity);
                entity.EntityState = EntityState.Unmodified;
            }
        }
    }
}

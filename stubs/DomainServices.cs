// Stand-in for the data client (System.ServiceModel.DomainServices.Client): entities with change
// tracking, entity sets and their container, the reference and collection between two entities, and
// the domain client through which a data context queries and submits. Also the two attributes that the
// generated contract and entities name, RoundtripOriginal and WebGet.
using System;
using System.Collections;
using System.Collections.Generic;
using System.ComponentModel;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Reflection;
using System.Xml.Serialization;

namespace System.ServiceModel.DomainServices.Client
{
    public enum EntityState { Detached, Unmodified, Modified, New, Deleted }

    public enum EntitySetOperations { None = 0, Add = 1, Edit = 2, Remove = 4, All = 7 }

    public enum EntityOperationType { Insert, Update, Delete }

    public abstract class Entity : INotifyPropertyChanged
    {
        private bool _merging;

        public event PropertyChangedEventHandler PropertyChanged;

        public EntityState EntityState { get; internal set; }

        public EntitySet EntitySet { get; internal set; }

        public virtual object GetIdentity() => null;

        // A data member edit on a loaded entity marks it modified, unless the value comes from the server.
        protected void RaiseDataMemberChanging(string propertyName)
        {
            if (!_merging && EntityState == EntityState.Unmodified) EntityState = EntityState.Modified;
        }

        protected void RaiseDataMemberChanged(string propertyName) => RaisePropertyChanged(propertyName);

        protected void ValidateProperty(string propertyName, object value) =>
            Validator.ValidateProperty(value, new ValidationContext(this) { MemberName = propertyName });

        protected void RaisePropertyChanged(string propertyName) => OnPropertyChanged(new PropertyChangedEventArgs(propertyName));

        protected virtual void OnPropertyChanged(PropertyChangedEventArgs e) => PropertyChanged?.Invoke(this, e);

        // The data members: public settable properties that are not associations.
        internal static IEnumerable<PropertyInfo> DataMembers(Type type) =>
            type.GetProperties().Where(p => p.GetSetMethod() != null && p.GetCustomAttribute<XmlIgnoreAttribute>() == null);

        internal void CopyFrom(Entity other)
        {
            _merging = true;
            try
            {
                foreach (var member in DataMembers(GetType())) member.SetValue(this, member.GetValue(other));
            }
            finally { _merging = false; }
        }

        internal Entity Clone()
        {
            var copy = (Entity)Activator.CreateInstance(GetType());
            copy.CopyFrom(this);
            return copy;
        }
    }

    public abstract class EntitySet : IEnumerable
    {
        internal readonly List<Entity> Entities = new List<Entity>();
        internal readonly List<Entity> Deleted = new List<Entity>();

        public EntityContainer EntityContainer { get; internal set; }

        public void Add(Entity entity)
        {
            entity.EntitySet = this;
            entity.EntityState = EntityState.New;
            Entities.Add(entity);
        }

        // A new entity is simply dropped; a loaded one is deleted on the server at the next submit.
        public void Remove(Entity entity)
        {
            if (!Entities.Remove(entity)) return;
            if (entity.EntityState == EntityState.New) entity.EntityState = EntityState.Detached;
            else
            {
                entity.EntityState = EntityState.Deleted;
                Deleted.Add(entity);
            }
        }

        // Takes in an entity that a load brought back. One already here with the same identity keeps
        // its place and takes the loaded values unless it has unsaved edits; one deleted here stays out.
        internal Entity Merge(Entity loaded)
        {
            object identity = loaded.GetIdentity();
            Entity known = Entities.Concat(Deleted).FirstOrDefault(e => identity != null && Equals(e.GetIdentity(), identity));
            if (known == null)
            {
                loaded.EntitySet = this;
                loaded.EntityState = EntityState.Unmodified;
                Entities.Add(loaded);
                return loaded;
            }
            if (known.EntityState == EntityState.Unmodified) known.CopyFrom(loaded);
            return known.EntityState == EntityState.Deleted ? null : known;
        }

        public IEnumerator GetEnumerator() => Entities.GetEnumerator();
    }

    public sealed class EntitySet<TEntity> : EntitySet, IEnumerable<TEntity> where TEntity : Entity
    {
        public new IEnumerator<TEntity> GetEnumerator() => Entities.Cast<TEntity>().GetEnumerator();
    }

    public abstract class EntityContainer
    {
        private readonly Dictionary<Type, EntitySet> _sets = new Dictionary<Type, EntitySet>();

        protected void CreateEntitySet<TEntity>(EntitySetOperations supportedOperations) where TEntity : Entity =>
            _sets[typeof(TEntity)] = new EntitySet<TEntity> { EntityContainer = this };

        public EntitySet<TEntity> GetEntitySet<TEntity>() where TEntity : Entity => (EntitySet<TEntity>)_sets[typeof(TEntity)];

        public EntitySet GetEntitySet(Type entityType) => _sets[entityType];

        public IEnumerable<EntitySet> EntitySets => _sets.Values;
    }

    // The entity on the other end of a foreign key: the one assigned, or else the loaded one that the filter matches.
    public sealed class EntityRef<TEntity> where TEntity : Entity
    {
        private readonly Entity _parent;
        private readonly Func<TEntity, bool> _filter;
        private TEntity _entity;
        private bool _assigned;

        public EntityRef(Entity parent, string memberName, Func<TEntity, bool> entityPredicate)
        {
            _parent = parent;
            _filter = entityPredicate;
        }

        public TEntity Entity
        {
            get => _assigned || _parent.EntitySet == null ? _entity : _parent.EntitySet.EntityContainer.GetEntitySet<TEntity>().FirstOrDefault(_filter);
            set
            {
                _entity = value;
                _assigned = true;
            }
        }
    }

    // The entities on the many side: the loaded ones that the filter matches and the ones added here.
    public sealed class EntityCollection<TEntity> : IEnumerable<TEntity> where TEntity : Entity
    {
        private readonly Entity _parent;
        private readonly Func<TEntity, bool> _filter;
        private readonly Action<TEntity> _attach;
        private readonly Action<TEntity> _detach;
        private readonly List<TEntity> _added = new List<TEntity>();

        public EntityCollection(Entity parent, string memberName, Func<TEntity, bool> entityPredicate, Action<TEntity> attachAction, Action<TEntity> detachAction)
        {
            _parent = parent;
            _filter = entityPredicate;
            _attach = attachAction;
            _detach = detachAction;
        }

        public void Add(TEntity entity)
        {
            if (_added.Contains(entity)) return;
            _added.Add(entity);
            _attach(entity);
        }

        public void Remove(TEntity entity)
        {
            _added.Remove(entity);
            _detach(entity);
        }

        public IEnumerator<TEntity> GetEnumerator()
        {
            if (_parent.EntitySet == null) return _added.GetEnumerator();
            return _parent.EntitySet.EntityContainer.GetEntitySet<TEntity>().Where(e => _added.Contains(e) || _filter(e)).GetEnumerator();
        }

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
    }

    public class QueryResult
    {
        public IEnumerable<Entity> RootResults { get; set; }

        public IEnumerable<Entity> IncludedResults { get; set; }
    }

    public sealed class QueryResult<T> : QueryResult
    {
    }

    public sealed class ChangeSetEntry
    {
        public ChangeSetEntry(int id, Entity entity, EntityOperationType operation)
        {
            Id = id;
            Entity = entity;
            Operation = operation;
        }

        public int Id { get; }

        public Entity Entity { get; }

        public EntityOperationType Operation { get; }
    }

    public sealed class DomainServiceFault
    {
    }

    // The client side of a domain service: runs a named query and submits a change set.
    public abstract class DomainClient
    {
        public abstract QueryResult Query(string queryName);

        public abstract IEnumerable<ChangeSetEntry> Submit(IEnumerable<ChangeSetEntry> changeSet);
    }
}

namespace System.ComponentModel.DataAnnotations
{
    [AttributeUsage(AttributeTargets.Property)]
    public sealed class RoundtripOriginalAttribute : Attribute
    {
    }
}

namespace System.ServiceModel.Web
{
    [AttributeUsage(AttributeTargets.Method)]
    public sealed class WebGetAttribute : Attribute
    {
    }
}

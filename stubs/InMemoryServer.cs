// Stand-in for the application's server: the domain service at the address that a WCF domain client
// names, kept in memory for as long as the host runs. It answers the contract's "<Set>_All" queries
// with copies of its rows, each with the rows that its foreign keys name, and applies a submitted
// change set: an insert gets the next Id, an update takes the sent values, a delete drops the row.
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Reflection;

namespace System.ServiceModel.DomainServices.Client
{
    internal sealed class InMemoryServer : DomainClient
    {
        internal static readonly Dictionary<Uri, InMemoryServer> Servers = new Dictionary<Uri, InMemoryServer>();

        private readonly Type _contract;
        private readonly Dictionary<Type, List<Entity>> _tables = new Dictionary<Type, List<Entity>>();

        private InMemoryServer(Type contract) => _contract = contract;

        internal static InMemoryServer At<TContract>(Uri address)
        {
            if (!Servers.TryGetValue(address, out var server)) Servers[address] = server = new InMemoryServer(typeof(TContract));
            return server;
        }

        private List<Entity> Table(Type entityType)
        {
            if (!_tables.TryGetValue(entityType, out var rows)) _tables[entityType] = rows = new List<Entity>();
            return rows;
        }

        // The key that the contract's "_Single" operations take.
        private static PropertyInfo Key(Type entityType) => entityType.GetProperty("Id");

        public override QueryResult Query(string queryName)
        {
            MethodInfo end = _contract.GetMethod("End" + queryName)
                ?? throw new InvalidOperationException("The service has no query " + queryName + ".");
            List<Entity> rows = Table(end.ReturnType.GetGenericArguments()[0]);
            List<Entity> included = rows.SelectMany(Related).Distinct().ToList();
            return new QueryResult { RootResults = rows.Select(r => r.Clone()).ToList(), IncludedResults = included.Select(r => r.Clone()).ToList() };
        }

        // The rows on the other end of the row's foreign-key associations.
        private IEnumerable<Entity> Related(Entity row)
        {
            foreach (PropertyInfo property in row.GetType().GetProperties())
            {
                var association = property.GetCustomAttribute<AssociationAttribute>();
                if (association == null || !association.IsForeignKey) continue;
                object key = row.GetType().GetProperty(association.ThisKey).GetValue(row);
                PropertyInfo otherKey = property.PropertyType.GetProperty(association.OtherKey);
                Entity other = Table(property.PropertyType).FirstOrDefault(r => Equals(otherKey.GetValue(r), key));
                if (other != null) yield return other;
            }
        }

        public override IEnumerable<ChangeSetEntry> Submit(IEnumerable<ChangeSetEntry> changeSet)
        {
            var results = new List<ChangeSetEntry>();
            foreach (ChangeSetEntry entry in changeSet)
            {
                Type type = entry.Entity.GetType();
                List<Entity> rows = Table(type);
                Entity stored = rows.FirstOrDefault(r => entry.Operation != EntityOperationType.Insert && Equals(r.GetIdentity(), entry.Entity.GetIdentity()))
                    ?? (entry.Operation == EntityOperationType.Insert ? null : throw new InvalidOperationException("The row to change is no longer stored."));
                switch (entry.Operation)
                {
                    case EntityOperationType.Insert:
                        stored = entry.Entity.Clone();
                        Key(type).SetValue(stored, rows.Select(r => (int)Key(type).GetValue(r)).DefaultIfEmpty(0).Max() + 1);
                        rows.Add(stored);
                        break;
                    case EntityOperationType.Update:
                        stored.CopyFrom(entry.Entity);
                        break;
                    case EntityOperationType.Delete:
                        rows.Remove(stored);
                        break;
                }
                results.Add(new ChangeSetEntry(entry.Id, stored.Clone(), entry.Operation));
            }
            return results;
        }
    }
}

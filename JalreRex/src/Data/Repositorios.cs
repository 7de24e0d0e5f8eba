using System;
using NHibernate;
using NHibernate.Criterion;

namespace JalreRex.Dao
{
    /// <summary>A query for the entities of a type that meet a criterion.</summary>
    public class Query
    {
        public Query(Type entityType, ICriterion criterio)
        {
            EntityType = entityType;
            Criterio = criterio;
        }

        public Type EntityType { get; }
        public ICriterion Criterio { get; }
    }

    /// <summary>The criteria of queries.</summary>
    public static class Criterios
    {
        /// <summary>The property equals the value.</summary>
        public static ICriterion Equal(string propertyName, object value)
        {
            return Restrictions.Eq(propertyName, value);
        }
    }

    /// <summary>
    /// The repositories of the entities of the open project: the host sets the session factory of the project's
    /// database when it opens the project.
    /// </summary>
    public class RepositoryGateway
    {
        private static readonly RepositoryGateway instance = new RepositoryGateway();

        public static RepositoryGateway Instance
        {
            get { return instance; }
        }

        public ISessionFactory SessionFactory { get; set; }

        public Repository GetRepositorFor(Type entityType)
        {
            if (SessionFactory == null)
                throw new InvalidOperationException("No hay un proyecto abierto: falta la fábrica de sesiones.");
            return new Repository(SessionFactory, entityType);
        }
    }

    /// <summary>Loads the entities of one type.</summary>
    public class Repository
    {
        private readonly ISessionFactory sessionFactory;

        public Repository(ISessionFactory sessionFactory, Type entityType)
        {
            this.sessionFactory = sessionFactory;
            EntityType = entityType;
        }

        public Type EntityType { get; }

        /// <summary>The one entity that meets the query, or null.</summary>
        public object Load(Query query)
        {
            using (var session = sessionFactory.OpenSession())
                return session.CreateCriteria(EntityType).Add(query.Criterio).UniqueResult();
        }
    }
}

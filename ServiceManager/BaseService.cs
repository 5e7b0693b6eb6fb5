using System;
using System.Collections.Generic;
using System.Data.Entity;
using System.Data.Entity.Infrastructure;
using System.Linq;
using System.Linq.Expressions;

namespace ServiceManager
{
    /// <summary>
    /// What BaseManager needs from a service, whatever its context.
    /// </summary>
    public interface IBaseService<TObject> where TObject : class
    {
        TObject Get(long key);
        IQueryable<TObject> GetAll();
        TObject Find(Expression<Func<TObject, bool>> match);
        ICollection<TObject> FindAll(Expression<Func<TObject, bool>> match);
        TObject Add(TObject t);
        TObject Update(TObject updated, long key);
        void Delete(long key);
    }

    /// <summary>
    /// Generic data access over one entity set; one context per service instance.
    /// </summary>
    public class BaseService<TObject, TContext> : IBaseService<TObject>
        where TObject : class
        where TContext : DbContext, new()
    {
        protected TContext _context;

        public BaseService()
        {
            _context = new TContext();
        }

        /// <summary>
        /// Find needs the key in the entity's own CLR type (byte, short, int or long), so the key is
        /// converted first.
        /// </summary>
        public TObject Get(long key)
        {
            return _context.Set<TObject>().Find(ToKeyType(key));
        }

        public IQueryable<TObject> GetAll()
        {
            return _context.Set<TObject>();
        }

        public TObject Find(Expression<Func<TObject, bool>> match)
        {
            return _context.Set<TObject>().FirstOrDefault(match);
        }

        /// <summary>
        /// The predicate runs in the database; the rows are then read into a list.
        /// </summary>
        public ICollection<TObject> FindAll(Expression<Func<TObject, bool>> match)
        {
            return _context.Set<TObject>().Where(match).ToList();
        }

        public virtual TObject Add(TObject t)
        {
            _context.Set<TObject>().Add(t);
            _context.SaveChanges();
            return t;
        }

        public virtual TObject Update(TObject updated, long key)
        {
            if (updated == null) return null;
            TObject existing = Get(key);
            if (existing != null)
            {
                _context.Entry(existing).CurrentValues.SetValues(updated);
                _context.SaveChanges();
            }
            return existing;
        }

        /// <summary>
        /// A row still referenced elsewhere makes SaveChanges throw DbUpdateException, which reaches
        /// the caller.
        /// </summary>
        public virtual void Delete(long key)
        {
            TObject existing = Get(key);
            if (existing != null)
            {
                _context.Set<TObject>().Remove(existing);
                _context.SaveChanges();
            }
        }

        private object ToKeyType(long key)
        {
            var keyName = ((IObjectContextAdapter)_context).ObjectContext.CreateObjectSet<TObject>().EntitySet.ElementType.KeyMembers[0].Name;
            Type t = typeof(TObject).GetProperty(keyName).PropertyType;
            return Convert.ChangeType(key, Nullable.GetUnderlyingType(t) ?? t);
        }
    }
}

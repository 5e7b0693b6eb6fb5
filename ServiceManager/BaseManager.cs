using AutoMapper;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Linq.Expressions;

namespace ServiceManager
{
    /// <summary>
    /// Generic business manager: calls its service and maps entities to DTOs and back with
    /// AutoMapper. Mapping happens while the service's context is alive, so navigations load lazily.
    /// </summary>
    public class BaseManager<TDto, TEntity, TService>
        where TEntity : class
        where TService : IBaseService<TEntity>, new()
    {
        protected TService _service;

        public BaseManager()
        {
            _service = new TService();
        }

        public TDto Get(long id)
        {
            return Mapper.Map<TDto>(_service.Get(id));
        }

        public IEnumerable<TDto> GetAll()
        {
            return Mapper.Map<List<TDto>>(_service.GetAll().ToList());
        }

        public ICollection<TDto> FindAll(Expression<Func<TEntity, bool>> match)
        {
            return Mapper.Map<List<TDto>>(_service.FindAll(match));
        }

        public virtual TDto Add(TDto t)
        {
            return Mapper.Map<TDto>(_service.Add(Mapper.Map<TEntity>(t)));
        }

        public virtual TDto Update(TDto t, long key)
        {
            return Mapper.Map<TDto>(_service.Update(Mapper.Map<TEntity>(t), key));
        }

        /// <summary>
        /// DbUpdateException (a row still in use) is not caught here.
        /// </summary>
        public void Delete(long id)
        {
            _service.Delete(id);
        }
    }
}

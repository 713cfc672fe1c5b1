/*
 * Contract for field metadata split into standard fields, custom fields and pick lists. Each
 * category yields MetaDataFieldMappings. Custom fields can also become a FormLayoutCategory by
 * name, and pick lists are fetched by string id.
 */
using System.Collections.Generic;
using System.Threading.Tasks;
using Champ.Core;

namespace AlnoTro.MAUI7
{
    public interface IMetaDataFieldsCategory
    {
        Task<MetaDataFieldMappings> GetMappings();
    }

    public interface IMetaDataCustomFields : IMetaDataFieldsCategory
    {
        Task<FormLayoutCategory> ToMappedFormLayoutCategory(string name);
    }

    public interface IMetaDataPickLists
    {
        Task<AsyncResult<MetaDataPickList>> GetPickListById(string id);
    }

    /// <summary>
    /// The root adds All and its own GetMappings alongside the per-category members.
    /// </summary>
    public interface IMetaDataFields
    {
        IMetaDataFieldsCategory Standard { get; }
        IMetaDataCustomFields Custom { get; }
        IMetaDataPickLists PickLists { get; }
        Task<AsyncResult<List<MetaDataField>>> All();
        Task<MetaDataFieldMappings> GetMappings();
    }
}

/*
 * Reads the metadata fields that match one custom flag and one record type. The flag is set at
 * construction and goes into both the local filter query and the API request filter. Get looks up
 * a single field by key and name in the mappings. GetSelectionCache loads all items once, sorts
 * them by displayName and keeps the array for later calls.
 */
using System.Collections.Generic;
using System.Linq;
using System.Threading.Tasks;
using Champ.Core;
using aa;

namespace AlnoTro.MAUI7;

public abstract class MetaDataFieldsCategoryByIsCustom<T> : MetaDataFieldsCategory<T> where T : ActItem
{
    private bool _IsCustom;
    private MetaDataField[] _Items;

    public MetaDataFieldsCategoryByIsCustom(MetaDataFields master, bool isCustom, string parentKey) : base(master, parentKey)
    {
        IsCustom = isCustom;
    }

    public bool IsCustom
    {
        get => _IsCustom;
        protected set => _IsCustom = value;
    }

    protected override IItemViews<MetaDataField> GetViews()
    {
        return new MetaDataFieldsCategoryViewsByIsCustom<T>(Master,this);
    }

    protected override string GetFilterQuery()
    {
        // The local query writes the flag as a number through ToInteger, while the API filter
        // below writes it as text.
        return $"{aop.젉조()}{aop.젌제()}{RecordType.InnerQuote()}{aop.졡젰()}{aop.젉졆()}{aop.젌제()}{IsCustom.ToInteger()}{aop.젃졊()}";
    }

    public async Task<AsyncResult<MetaDataField>> Get(MetaDataFieldKeys key,string name)
    {
        MetaDataFieldMappings mappings = await GetMappings();

        if(mappings.TryGet(name,key,out MetaDataField metaDataField))
        {
            return new AsyncResult<MetaDataField>(metaDataField);
        }
        // A missing field gives an error result rather than an exception, and the message includes
        // both the key and the name.
        return new AsyncResult<MetaDataField>($"{aop.젃젞()}{key}{aop.젥젂()}{name}{aop.젥졇()}");
    }

    protected override async Task<AsyncResult<MetaDataField[]>> FetchItemsFromAPI(SyncContext syncContext)
    {
        IActAPIRestService service = ActAPIRestService.Instance.Value;
        ActAPIRequest request = new ActAPIRequest(aop.젉젙(),syncContext);

        // bool.ToString gives "True" or "False", so ToLower turns it into "true" or "false"; the
        // request is also ordered and asks for no totals.
        return await service.GetAllFromEndPointAsync<MetaDataField>(request.WithFilter($"{aop.젉졆()}{aop.졮젮()}{IsCustom.ToString().ToLower()}{aop.제조()}{aop.젉조()}{aop.졒젵()}{RecordType}{aop.젃졊()}").WithOrderBy(aop.젉졎()).NoTotals());
    }

    public async Task<MetaDataField[]> GetSelectionCache()
    {
        if(_Items != null)
            return _Items;

        AsyncResult<List<MetaDataField>> result = await All();

        if(result)
            return _Items = result.Data.OrderBy(metaDataField => metaDataField.displayName).ToArray();

        // A failed load is cached as an empty array, so later calls return that array without
        // loading again.
        return _Items = new MetaDataField[] {};
    }
}

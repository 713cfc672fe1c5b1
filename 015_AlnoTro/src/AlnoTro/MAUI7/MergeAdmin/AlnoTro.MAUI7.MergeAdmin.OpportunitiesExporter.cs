namespace AlnoTro.MAUI7.MergeAdmin;

/// <summary>
/// Binds the Opportunities exporter to the given filters.
/// </summary>
public class OpportunitiesExporter : Exporter<Opportunity, OpportunityShort>
{
	public OpportunitiesExporter(IItemFiltersRequest<Opportunity> filters)
		: base(Opportunities.Exporter().Value, filters)
	{
	}
}

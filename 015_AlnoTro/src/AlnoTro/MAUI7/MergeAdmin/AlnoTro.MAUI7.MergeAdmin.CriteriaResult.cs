/*
 * Carries a query outcome: on success the text is kept as Query, otherwise it becomes the error
 * message and Query stays null.
 */
using System.Diagnostics;
using Champ.Core;

namespace AlnoTro.MAUI7.MergeAdmin;

public class CriteriaResult : AsyncResult
{
	[DebuggerBrowsable(DebuggerBrowsableState.Never)]
	private readonly string _query;

	public string Query => _query;

	public CriteriaResult(bool isSuccessful, string dataOrError)
		: base(isSuccessful)
	{
		if (isSuccessful)
		{
			_query = dataOrError;
		}
		else
		{
			base.ErrorMessage = dataOrError;
		}
	}
}

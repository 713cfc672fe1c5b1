/*
 * Holds one row of a query: text before and after it for brackets, a field name, a QueryOperator,
 * a comparison value and an and/or connector text, each a plain read-write property with no
 * checks.
 */
namespace TeldaFen.Core.Lookups
{
	public class QueryLineItem
	{
		private string lBracket;

		private string fieldName;

		private QueryOperator operatorObject;

		private string value;

		private string rBracket;

		private string andOr;

		public string LBracket
		{
			get
			{
				return lBracket;
			}
			set
			{
				lBracket = value;
			}
		}

		public string FieldName
		{
			get
			{
				return fieldName;
			}
			set
			{
				fieldName = value;
			}
		}

		public QueryOperator OperatorObject
		{
			get
			{
				return operatorObject;
			}
			set
			{
				operatorObject = value;
			}
		}

		public string Value
		{
			get
			{
				return this.value;
			}
			set
			{
				this.value = value;
			}
		}

		public string RBracket
		{
			get
			{
				return rBracket;
			}
			set
			{
				rBracket = value;
			}
		}

		public string AndOr
		{
			get
			{
				return andOr;
			}
			set
			{
				andOr = value;
			}
		}

		/// <summary>
		/// Every text part starts empty and the operator starts as None, whose ToString is empty.
		/// AndOr alone gets text, the result of GetText(10250) cast to string.
		/// </summary>
		public QueryLineItem()
		{
			LBracket = "";
			FieldName = "";
			OperatorObject = new QueryOperator(QueryOperatorEnum.None);
			Value = "";
			RBracket = "";
			AndOr = (string)GetText(10250);
		}

		/// <summary>
		/// Passes the id to j.bu.uoj and returns its result as object; callers here cast it to
		/// string.
		/// </summary>
		internal static object GetText(int id)
		{
			return j.bu.uoj(id);
		}
	}
}

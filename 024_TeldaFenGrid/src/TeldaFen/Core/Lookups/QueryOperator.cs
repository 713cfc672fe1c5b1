/*
 * Wraps a QueryOperatorEnum value so it can be listed, shown and parsed as text. ToString turns
 * each enum member into display text fetched by id through GetText. GetAllOperators wraps every
 * enum member, and the Get...Operators methods return fixed subsets for character, numeric, yes/no
 * and date fields. Each call builds new instances. ConvertFrom and FromString both parse by
 * comparing that display text, ignoring case, against the full list. Equality between wrappers
 * compares enum values.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel;
using System.Globalization;
using System.Linq;

namespace TeldaFen.Core.Lookups
{
	public class QueryOperator : TypeConverter
	{
		private QueryOperatorEnum operatorValue;

		/// <summary>
		/// Only string sources are accepted here; any other source type is left to the base
		/// TypeConverter.
		/// </summary>
		public override bool CanConvertFrom(ITypeDescriptorContext context, Type sourceType)
		{
			if (sourceType == typeof(string))
			{
				return true;
			}
			return base.CanConvertFrom(context, sourceType);
		}

		/// <summary>
		/// Non-string input goes to the base converter. A string is lower-cased and compared with
		/// each operator's lower-cased display text in GetAllOperators order, and the first match
		/// wins. No match gives null, not an exception. An empty string matches None, whose text is
		/// empty.
		/// </summary>
		public override object ConvertFrom(ITypeDescriptorContext context, CultureInfo culture, object value)
		{
			if (!(value is string))
			{
				return base.ConvertFrom(context, culture, value);
			}
			return (from x in GetAllOperators()
				where x.ToString().ToLower() == value.ToString().ToLower()
				select x).FirstOrDefault();
		}

		/// <summary>
		/// For a string target, a QueryOperator value yields its display text from ToString. A null
		/// value throws a NullReferenceException here instead of reaching the base.
		/// </summary>
		public override object ConvertTo(ITypeDescriptorContext context, CultureInfo culture, object value, Type destinationType)
		{
			if (destinationType == typeof(string))
			{
				return value.ToString();
			}
			return base.ConvertTo(context, culture, value, destinationType);
		}

		public QueryOperatorEnum Operator
		{
			get
			{
				return operatorValue;
			}
			set
			{
				operatorValue = value;
			}
		}

		/// <summary>
		/// Leaves Operator at the enum's zero value.
		/// </summary>
		public QueryOperator()
		{
		}

		public QueryOperator(QueryOperatorEnum operatorEnum)
		{
			Operator = operatorEnum;
		}

		/// <summary>
		/// Enum.GetValues yields each defined member once, sorted by underlying value. That order
		/// decides which operator wins when two display texts match the same input.
		/// </summary>
		public static List<QueryOperator> GetAllOperators()
		{
			List<QueryOperator> list = new List<QueryOperator>();
			foreach (QueryOperatorEnum item in from object enumVal in Enum.GetValues(typeof(QueryOperatorEnum))
				select (QueryOperatorEnum)enumVal)
			{
				QueryOperator queryOperator = new QueryOperator(item);
				list.Add(queryOperator);
			}
			return list;
		}

		/// <summary>
		/// The list order is fixed as written and is not sorted by display text. A fresh list is
		/// built on each call, so callers may change it freely.
		/// </summary>
		public static List<QueryOperator> GetCharOperators()
		{
			return new List<QueryOperator>
			{
				new QueryOperator(QueryOperatorEnum.EqualTo),
				new QueryOperator(QueryOperatorEnum.Contains),
				new QueryOperator(QueryOperatorEnum.DoesNotContain),
				new QueryOperator(QueryOperatorEnum.ContainsData),
				new QueryOperator(QueryOperatorEnum.DoesNotContainData),
				new QueryOperator(QueryOperatorEnum.EndsWith),
				new QueryOperator(QueryOperatorEnum.GreaterThan),
				new QueryOperator(QueryOperatorEnum.GreaterThanOrEqualTo),
				new QueryOperator(QueryOperatorEnum.LessThan),
				new QueryOperator(QueryOperatorEnum.LessThanOrEqualTo),
				new QueryOperator(QueryOperatorEnum.NotEqualTo),
				new QueryOperator(QueryOperatorEnum.StartsWith)
			};
		}

		public static List<QueryOperator> GetNumericOperators()
		{
			return new List<QueryOperator>
			{
				new QueryOperator(QueryOperatorEnum.ContainsData),
				new QueryOperator(QueryOperatorEnum.DoesNotContainData),
				new QueryOperator(QueryOperatorEnum.EqualTo),
				new QueryOperator(QueryOperatorEnum.GreaterThan),
				new QueryOperator(QueryOperatorEnum.GreaterThanOrEqualTo),
				new QueryOperator(QueryOperatorEnum.LessThan),
				new QueryOperator(QueryOperatorEnum.LessThanOrEqualTo),
				new QueryOperator(QueryOperatorEnum.NotEqualTo)
			};
		}

		/// <summary>
		/// A yes/no field gets a single choice, EqualTo.
		/// </summary>
		public static List<QueryOperator> GetYesNoOperators()
		{
			return new List<QueryOperator>
			{
				new QueryOperator(QueryOperatorEnum.EqualTo)
			};
		}

		/// <summary>
		/// Date fields mix comparisons with relative periods such as WithinLast and CurrentYear.
		/// </summary>
		public static List<QueryOperator> GetDateOperators()
		{
			return new List<QueryOperator>
			{
				new QueryOperator(QueryOperatorEnum.AfterNext),
				new QueryOperator(QueryOperatorEnum.ContainsData),
				new QueryOperator(QueryOperatorEnum.DayEquals),
				new QueryOperator(QueryOperatorEnum.DoesNotContainData),
				new QueryOperator(QueryOperatorEnum.EqualTo),
				new QueryOperator(QueryOperatorEnum.MonthEquals),
				new QueryOperator(QueryOperatorEnum.CurrentMonth),
				new QueryOperator(QueryOperatorEnum.LastMonth),
				new QueryOperator(QueryOperatorEnum.NextMonth),
				new QueryOperator(QueryOperatorEnum.NotEqualTo),
				new QueryOperator(QueryOperatorEnum.OlderThan),
				new QueryOperator(QueryOperatorEnum.OnOrAfter),
				new QueryOperator(QueryOperatorEnum.OnOrBefore),
				new QueryOperator(QueryOperatorEnum.WithinLast),
				new QueryOperator(QueryOperatorEnum.WithinNext),
				new QueryOperator(QueryOperatorEnum.YearEquals),
				new QueryOperator(QueryOperatorEnum.CurrentYear),
				new QueryOperator(QueryOperatorEnum.LastYear),
				new QueryOperator(QueryOperatorEnum.NextYear)
			};
		}

		/// <summary>
		/// None and any member without a case both give an empty string, so they show alike and
		/// parse back to the same first match. Every other case casts the GetText result to string.
		/// </summary>
		public override string ToString()
		{
			switch (Operator)
			{
			case QueryOperatorEnum.None:
				return "";
			case QueryOperatorEnum.Contains:
				return (string)GetText(10260);
			case QueryOperatorEnum.ContainsData:
				return (string)GetText(10280);
			case QueryOperatorEnum.DoesNotContain:
				return (string)GetText(10310);
			case QueryOperatorEnum.DoesNotContainData:
				return (string)GetText(10346);
			case QueryOperatorEnum.EndsWith:
				return (string)GetText(10392);
			case QueryOperatorEnum.EqualTo:
				return (string)GetText(10414);
			case QueryOperatorEnum.GreaterThan:
				return (string)GetText(10434);
			case QueryOperatorEnum.GreaterThanOrEqualTo:
				return (string)GetText(10462);
			case QueryOperatorEnum.LessThan:
				return (string)GetText(10514);
			case QueryOperatorEnum.LessThanOrEqualTo:
				return (string)GetText(10536);
			case QueryOperatorEnum.NotEqualTo:
				return (string)GetText(10582);
			case QueryOperatorEnum.StartsWith:
				return (string)GetText(10610);
			case QueryOperatorEnum.AfterNext:
				return (string)GetText(10636);
			case QueryOperatorEnum.DayEquals:
				return (string)GetText(10674);
			case QueryOperatorEnum.MonthEquals:
				return (string)GetText(10716);
			case QueryOperatorEnum.OlderThan:
				return (string)GetText(10762);
			case QueryOperatorEnum.OnOrAfter:
				return (string)GetText(10800);
			case QueryOperatorEnum.OnOrBefore:
				return (string)GetText(10826);
			case QueryOperatorEnum.WithinLast:
				return (string)GetText(10854);
			case QueryOperatorEnum.WithinNext:
				return (string)GetText(10894);
			case QueryOperatorEnum.YearEquals:
				return (string)GetText(10934);
			case QueryOperatorEnum.CurrentMonth:
				return (string)GetText(10978);
			case QueryOperatorEnum.LastMonth:
				return (string)GetText(11008);
			case QueryOperatorEnum.NextMonth:
				return (string)GetText(11032);
			case QueryOperatorEnum.CurrentYear:
				return (string)GetText(11056);
			case QueryOperatorEnum.LastYear:
				return (string)GetText(11084);
			case QueryOperatorEnum.NextYear:
				return (string)GetText(11106);
			default:
				return "";
			}
		}

		/// <summary>
		/// Compares enum values when the other object is an operator, otherwise this operator's enum
		/// member name with the other object's string form. Null is never equal.
		/// </summary>
		public override bool Equals(object obj)
		{
			if (obj != null)
			{
				if (obj is QueryOperator)
				{
					return Operator == ((QueryOperator)obj).Operator;
				}
				// Here the enum member name is compared, not the display text. For example, new
				// QueryOperator(QueryOperatorEnum.EqualTo).Equals("EqualTo") is true, but it
				// equals its own display text only if that text is "EqualTo".
				return Operator.ToString().Equals(obj.ToString());
			}
			return false;
		}

		/// <summary>
		/// The hash comes from the enum member name, so two wrappers with the same Operator give
		/// equal hashes, as Equals between wrappers needs.
		/// </summary>
		public override int GetHashCode()
		{
			return Operator.ToString().GetHashCode();
		}

		/// <summary>
		/// Matches the same way as ConvertFrom. It returns null when no text matches and throws
		/// when operatorString is null.
		/// </summary>
		public static QueryOperator FromString(string operatorString)
		{
			return GetAllOperators().Where(x => x.ToString().ToLower() == operatorString.ToLower()).FirstOrDefault();
		}

		/// <summary>
		/// Same lookup as QueryLineItem.GetText: the id goes to j.bu.uoj, and the result comes back
		/// as object.
		/// </summary>
		internal static object GetText(int id)
		{
			return j.bu.uoj(id);
		}
	}
}

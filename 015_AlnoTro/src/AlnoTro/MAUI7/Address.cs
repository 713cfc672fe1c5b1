/*
 * Address holds nine string parts of a postal address behind plain get/set properties, and
 * ToAddress formats them into multi-line text. Latitude and longitude are stored but never
 * included in that text.
 */
using System.Diagnostics;
using Champ.Core;

namespace AlnoTro.MAUI7
{
	public class Address : iSerializable
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string _line1;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string _line2;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string _line3;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string _city;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string _state;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string _postalCode;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string _country;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string _latitude;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private string _longitude;

		public string city { get => this._city; set => this._city = value; }
		public string country { get => this._country; set => this._country = value; }
		public string latitude { get => this._latitude; set => this._latitude = value; }
		public string line1 { get => this._line1; set => this._line1 = value; }
		public string line2 { get => this._line2; set => this._line2 = value; }
		public string line3 { get => _line3; set => _line3 = value; }
		public string longitude { get => this._longitude; set => this._longitude = value; }
		public string postalCode { get => this._postalCode; set => this._postalCode = value; }
		public string state { get => this._state; set => this._state = value; }

		/// <summary>
		/// Builds the text in a fixed order: the three street lines, then city and state, then
		/// postal code, then country. Any part for which IsEmpty is true is skipped.
		/// </summary>
		public string ToAddress() {
			var ret = new System.Text.StringBuilder();
			if(!line1.IsEmpty()) 
				ret.AppendLine(line1);

			if(!line2.IsEmpty())
				ret.AppendLine(line2);

			if (!line3.IsEmpty())
				ret.AppendLine(line3);

			// City and state share one line only when both are present. For example, city
			// "Springfield" with state "IL" gives "Springfield, IL", and a blank state gives just
			// "Springfield".
			if (!city.IsEmpty() && !state.IsEmpty())
                ret.AppendLine($"{city}, {state}");
			else {
				if(!city.IsEmpty())
					ret.AppendLine(city);
				else {
					if(!state.IsEmpty())
						ret.AppendLine(state);
				}
			}
			
			if(!postalCode.IsEmpty())
				ret.AppendLine(postalCode);

			if(!country.IsEmpty())
				ret.AppendLine(country);

			// AppendLine ends every line with a newline, including the last one, and an address
			// with every part empty returns an empty string.
			return ret.ToString();
		}
	}
}

/*
 * Holds a named code snippet with its description and typed inserts; the insert list starts empty,
 * not null.
 */
using System;
using System.Collections.Generic;

namespace TeldaFen.Grid
{
	public class Snippet
	{
		public string Name;
		public string Description;
		public string Code;

		public List<Insert> Inserts;

		public Snippet()
		{
			Inserts = new List<Insert>();
		}

		public class Insert
		{
			public string Name;
			public string Type;
			public string Description;
		}
	}
}

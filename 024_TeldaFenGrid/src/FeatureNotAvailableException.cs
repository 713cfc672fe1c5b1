/*
 * Defines an exception type that adds no message, data or members beyond Exception.
 */
using System;

namespace TeldaFen.Grid
{
	public class FeatureNotAvailableException : Exception
	{
		public FeatureNotAvailableException()
		{
		}
	}
}

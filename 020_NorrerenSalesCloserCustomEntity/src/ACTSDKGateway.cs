/*
 * Declares an empty gateway class whose only member is a parameterless constructor that does
 * nothing.
 */
using Act.Framework;
using Act.Shared.Collections;
using Act.Shared.Diagnostics;
using Norreren.SalesCloser.ConfigurationManager;
using Norreren.SalesCloser.DomainModel;
using Norreren.SalesCloser.Shared;
using Norreren.Logging;

namespace Norreren.SalesCloser.CustomEntity
{
	public class ACTSDKGateway
	{

		public ACTSDKGateway()
		{
		}
		
	}


}

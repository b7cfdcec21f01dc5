/*
 * Defines the base for requests that produce a salted Guid digest.
 */
using System;

namespace SolroRel.AppServer.Client
{

	public abstract class BaseRequest
	{
		// methods 
		public abstract Guid GenerateDigest(byte[] salt);
	}
}

/*
 * Installation failure carrying an IsHandled flag; only the three-argument constructor can set it,
 * and the others leave it false.
 */
using System;

namespace LorraTia.Results.Utilities
{
	public class InstallationException : Exception
	{
		public bool IsHandled;

		public InstallationException(string message, Exception inner, bool isHandled) : base(message, inner)
		{
			IsHandled = isHandled;
		}

		public InstallationException(string message, Exception inner) : base(message, inner)
		{
			IsHandled = false;
		}

		public InstallationException(string message) : base(message)
		{
			IsHandled = false;
		}
	}
}

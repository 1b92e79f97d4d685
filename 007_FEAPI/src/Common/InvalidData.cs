/*
 * Exception that keeps a caller-supplied message and the exception it wraps in private fields.
 */
using System;

namespace FEAPI.Common
{
	public class InvalidData : SystemException
	{		
		private Exception error ;
		private string msg ;

		public InvalidData(string inmsg, Exception e) 
		{			
			error = e;
			msg = inmsg ;
		}

	}
}

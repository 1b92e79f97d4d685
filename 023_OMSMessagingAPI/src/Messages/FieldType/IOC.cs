/*
 * Holds an integer IOC code and tests whether a given integer equals the value of some member of
 * the IocValues enum.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
	 public class IOC
	 {
		  int ioc;
		  IOC(int ioc) 
		  {
			  this.ioc = ioc;
		  }
		  
		  public int value() 
		  {
			  return ioc;
		  }
		  
		  public static bool validType(int ioc) 
		  {
			  bool flag = false;
			  // The scan stops at the first match, and an integer matching no member returns
			  // false.
			  foreach (IocValues value in System.Enum.GetValues(typeof(IocValues)))
			  {
				  if ((int)value == ioc) {
					  flag = true;
					  break;
				  }
			  }
			  
			  return flag;
		  }
		  
	 }
}

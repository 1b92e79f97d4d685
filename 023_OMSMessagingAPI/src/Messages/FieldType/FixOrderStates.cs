/*
 * Wraps an integer order-state code and tests whether an integer equals the value of any member of
 * the FixOrderStatesValues enum.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
	 public class FixOrderStates
	 {
		  int fixOrderType;
		  FixOrderStates(int fixOrderType) 
		  {
			  this.fixOrderType = fixOrderType;
		  }
		  
		  public int value() 
		  {
			  return fixOrderType;
		  }
		  
		  public static bool validType(int fixOrderType) 
		  {
			  bool flag = false;
			  // The linear scan stops at the first member whose integer value equals the input,
			  // and no match leaves the result false.
			  foreach (FixOrderStatesValues value in System.Enum.GetValues(typeof(FixOrderStatesValues)))
			  {
				  if ((int)value == fixOrderType) {
					  flag = true;
					  break;
				  }
			  }
			  
			  return flag;
		  }
	 }
}

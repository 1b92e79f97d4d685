/*
 * Checks whether an integer is a defined order sub-type. validType scans the values of
 * OrderSubTypeValue and stops at the first numeric match; an argument that matches none, including
 * one lying between two defined values, returns false.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
  public  class OrderSubType
    {
        private Int32 orderSubType;

       private OrderSubType(Int32 orderSubType) {
            this.orderSubType = orderSubType;
        }


        public Int32 value()
        {
            return this.orderSubType;
        }

        public static Boolean validType(Int32 orderSubType)
        {
            Boolean type = false;
            Array orderSubTypes = Enum.GetValues(typeof(OrderSubTypeValue));

            foreach (OrderSubTypeValue value in orderSubTypes)
            {
                if ((int)value == orderSubType)
                {
                    type = true;
                    break;
                }
            }

            return type;
        }
    }
}

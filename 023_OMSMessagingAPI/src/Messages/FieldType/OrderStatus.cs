/*
 * Checks whether an integer is a defined order status. validType walks every value of the
 * OrderStatusValues enum and returns true at the first whose number equals the argument; a number
 * that no member carries leaves the result false.
 */
using System;

namespace OMSMessagingAPI.Messages.FieldType
{
   public class OrderStatus
    {
        private Int32 status;

        private OrderStatus(Int32 status){
            this.status = status;
        }


        public Int32 value()
        {
            return status;
        }

        public static Boolean validType(Int32 status)
        {
            Boolean type = false;
            Array orderStatusValues = Enum.GetValues(typeof(OrderStatusValues));

            foreach(OrderStatusValues value in orderStatusValues)
            {
                if((int)value==status)
                {
                    type = true;
                    break;
                }
            }

            return type;
        }


    }
}

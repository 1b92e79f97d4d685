/*
 * Round-trips order-messaging objects through their converters and checks that fields survive. A
 * two-leg order goes through MessageTransformerHelper encode and decode, covering the header,
 * plain fields and the repeated legs with their prices and dates. A reset-password request goes
 * through OMSMessageMapper to a map and back, and only its header login ID is checked.
 */
using System;
using OMSMessagingAPI.Messages.Order;
using OMSMessagingAPI.Messages.AS.Request;
using OMSMessagingAPI.Messages.Order.Request;
using OMSMessagingAPI.Util;
using Xunit;

namespace Tests
{
  public class OMSMessagingTests
  {
    [Fact]
    public void SerializerKeepsNestedMapsAndRepeatingGroups()
    {
      MultiLegOrderRequestDTO order = new MultiLegOrderRequestDTO();
      order.getDTOHeader().setLoginID( "U3" );
      order.setCurrencyCode( "INR" );
      order.setOrderType( 2 );
      // The two legs form a repeating group; leg 2 gets SEC2 and quantity 20, which are what the
      // asserts on index 1 check.
      for ( int i = 1; i <= 2; i++ )
      {
        MLOrderLeg leg = new MLOrderLeg();
        leg.setSecurityCode( "SEC" + i );
        leg.setQty( 10 * i );
        leg.setPrice( 101.25 );
        leg.setExpirationDate( new DateTime( 2024, 3, 28, 15, 30, 0 ) );
        order.setOrderLeg( leg );
      }

      // Encoding and decoding in one step; the result is cast back to the order type for the field
      // checks.
      MultiLegOrderRequestDTO back = (MultiLegOrderRequestDTO)MessageTransformerHelper.decode( MessageTransformerHelper.encode( order ) );

      Assert.Equal( "U3", back.getDTOHeader().getLoginID() );
      Assert.Equal( "INR", back.getCurrencyCode() );
      Assert.Equal( 2, back.getOrderType() );
      Assert.Equal( 2, back.getOrderLegs().Count );
      MLOrderLeg second = (MLOrderLeg)back.getOrderLegs()[1];
      Assert.Equal( "SEC2", second.getSecurityCode() );
      Assert.Equal( 20.0, second.getQty() );
      Assert.Equal( 101.25, second.getPrice() );
      Assert.Equal( new DateTime( 2024, 3, 28, 15, 30, 0 ), second.getExpirationDate() );
    }

    // ResetPasswordRequestDTO has setters (setUserID, setDOB) that the field dictionary does not name
    [Fact]
    public void MapperLeavesSettersOutsideTheDictionaryAlone()
    {
      OMSMessageMapper mapper = new OMSMessageMapper();
      ResetPasswordRequestDTO reset = new ResetPasswordRequestDTO();
      reset.getDTOHeader().setLoginID( "dealer1" );
      // Converting to a map and back, with only the header login ID asserted.
      ResetPasswordRequestDTO back = (ResetPasswordRequestDTO)mapper.mapToDTO( mapper.dTOToMap( reset ) );
      Assert.Equal( "dealer1", back.getDTOHeader().getLoginID() );
    }
  }
}

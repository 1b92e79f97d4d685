namespace OMSMessagingAPI.Util
{
  /// <summary>
  /// Describes the type of a message field's value. The S-prefixed members are the signed or
  /// alternate forms of the plain members listed next to them.
  /// </summary>
  public enum DataType
  {
    /// <summary>The type is of some other type not listed below</summary>
    OTHER,
    /// <summary>Strings containing character data</summary>
    STRING,
    /// <summary>32 bit singled precision floating point values</summary>
    FLOAT,
    /// <summary>64 bit double precision floating point values</summary>
    DOUBLE,
    SDOUBLE,
    /// <summary>32/64 bit singled/double precision floating point values</summary>
    NUMERIC,
    /// <summary>32/64 bit single double precision floating point values</summary>
    SNUMERIC,
    /// <summary>unsigned numeric values of 8,16,32, and 64 bits</summary>
    INTEGER,
    /// <summary>signed numeric values of 8,16,32, and 64 bits</summary>
    SINTEGER,
    /// <summary>unsigned numeric values of 64 bits</summary>
    LONG,
    /// <summary>signed numeric values of 64 bits</summary>
    SLONG,
    /// <summary>bit</summary>
    BOOLEAN,
    DATETIME,
    OBJECT,
    HEADER,
    BYTESARRAY,
    UNICODE,
    REPEATING,
    DATASET,
    LIST,
    /// <summary>
    /// NULL is pinned to 100 while the members above it count up from 0 (OTHER = 0 through
    /// REPEATING = 17). Adding a member anywhere above shifts every later value, so append new
    /// members before NULL if stored or sent numbers must stay the same.
    /// </summary>
    NULL = 100,
  }
}

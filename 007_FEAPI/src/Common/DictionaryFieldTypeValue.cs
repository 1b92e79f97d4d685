/*
 * Defines numbered dictionary field types, and an interface whose getFields returns a field set as
 * an untyped object.
 */
using System;

namespace FEAPI.Common
{
	[Serializable]
	public enum DictionaryFieldTypeValue
	{
        ALPHANUMERIC = 1,
        BINARY = 2,
        NUMERIC = 3,
        INTEGER = 4,
        LONGINTEGER = 5,
        SIGNEDINTEGER = 6,
        SIGNEDNUMERIC = 7

	}

    public interface IDictonaryFields
    {
        object getFields();
    }
}

/*
 * Kinds of record field; the log parser switches on each to choose how that field's bytes are
 * decoded.
 */
namespace LogViewer
{
	public enum ElementType
	{
		Boolean,
		ByteArray,
		Conditional,
		Enum,
		ErrorCode,
		Guid,
		Int32,
		IPAddress4,
		IPAddress4Array,
		Int64,
		SocketAddress,
		SocketAddressArray,
		String,
		StringArray,
		UInt32,
		UInt32Array,
		Version,
		Custom,
		CustomArray,
	}
}

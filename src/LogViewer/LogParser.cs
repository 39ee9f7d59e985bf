/*
 * Reads a binary log stream into a DataTable whose columns are first built from every record type
 * in the format. Each record starts with a packed id, a size and a file-time timestamp. Known
 * records then have their elements decoded one by one by readElement, which recurses for custom
 * types. Unknown records get only the header columns and have their body skipped. The reader's
 * IsOldVersion flag is shared state: it is set from the runtime version record and changes how
 * readSockAddr reads the address family of later records.
 */
using System;
using System.IO;
using System.Collections;
using System.Net;
using System.Net.Sockets;
using System.Data;
using System.Diagnostics;
using System.ComponentModel;

namespace LogViewer
{
	/// <summary>
	/// Summary description for LogParser.
	/// </summary>
	public class LogParser
	{
		/// <summary>
		/// Stops at the first IOException and returns the rows read so far. A record cut off
		/// mid-body keeps its already added, partly filled row. Any other exception propagates to
		/// the caller.
		/// </summary>
		public static DataTable ParseLog(Stream logFile, LogFormat format)
		{
			DataTable log = new DataTable();
			LogBinaryReader reader = new LogBinaryReader(logFile);

			// add columns to data table
			addColumns(log, format);
			
			try
			{
				RecordType rt = null;

				// read log
				while(true)
				{
					// The top byte holds the record class, the next byte the subsystem, and the
					// low 16 bits the record id. For example, 0x00020000 gives class 0 (Info),
					// subsystem 2 (ManagedRuntime) and id 0, which is the runtime version record
					// handled below.
					int packedId = reader.ReadInt32();
					// Size counts the 8-byte timestamp plus the body, but not the id and size
					// fields. A size of 24 therefore leaves 16 body bytes to skip for an unknown
					// record.
					int size = reader.ReadInt32();
					// FromFileTime turns Windows file time (100-ns ticks since 1601 UTC) into
					// local time.
					DateTime dt = DateTime.FromFileTime(reader.ReadInt64());

					rt = format.GetRecordType(packedId);
					// The class mask yields a long, so the shift gives 0 to 255 before the int
					// cast. The record id passed is the low 16 bits, 0 to 65535.
					if(rt == null)
					{
						// this is okay. we just won't know anything but rec name, 
						// rec class, ss type, timestamp
						addGenericRecordInfo(
							log, "Unknown", 
							LogFormat.ToRC((int)((packedId & 0xFF000000) >> 24)),
							LogFormat.ToSS((packedId & 0x00FF0000) >> 16), 
							packedId & 0x0000FFFF, 
							dt);

						reader.SkipBytes(size - 8);
						continue;
					}

					// The row is already in the table, and the element loop fills its columns in
					// place.
					DataRow row = addGenericRecordInfo(log, rt.RecordName, rt.RecordClass, rt.SubSystem, rt.RecordID, dt);
					// Stays 0 for records without an ErrorCode element, so their elements are all
					// read.
					uint errorCode = 0;

					bool conditionEncountered = false;
					foreach(Element e in rt.Elements)
					{
						object data = null;

						// Take the elements [ErrorCode, Conditional, X, Y]. An error code of 5
						// stops the loop at X, because X and Y are not in the stream. An error
						// code of 0 reads both. The check only has effect when the error code
						// comes before the data it guards.
						if(conditionEncountered == true && errorCode != 0)
						{
							// fail data not present
							break;
						}

						if(e.ElementType == ElementType.Conditional)
						{
							// A Conditional element is only a marker and consumes no bytes.
							conditionEncountered = true;
							continue;
						}

						data = readElement(e, reader);

						// special processing
						// need to know ec in case of previous failure
						if(e.ElementType == ElementType.ErrorCode)
						{
							// readElement boxes ErrorCode as uint, so the unbox must be to uint
							// exactly.
							errorCode = (uint)data;
						}

						// add datum to row
						if(data != null)
						{
							row[e.Name] = data;
						}
					}

					// need to know runtime version to figure out if stupid string alignment trick is used
					if(rt.RecordClass == RecordClass.Info
						&& rt.SubSystem == SubSystem.ManagedRuntime
						&& rt.RecordID == 0)
					{
						// The Runtime Version column must hold a Version here. The flag it sets
						// applies only to records read after this one.
						Version v = (Version)row["Runtime Version"];
						if(v.Major == 1)
						{
							reader.IsOldVersion = true;
						}
						else
						{
							reader.IsOldVersion = false;
						}
					}
				}    
			}
			catch(IOException)
			{
				// end of stream
				// sloppy, but no good way to signal end of stream - everything throws exceptions
			}

			return log;
		}

		/// <summary>
		/// These describe the fields of the ObjectInstance built by readSockAddr, and their names
		/// match its "Address" and "Port" keys.
		/// </summary>
		static private Element[] kIPAddressElements = new Element[]
			{
				new Element(ElementType.IPAddress4, typeof(IPAddress), "Address", null),
				new Element(ElementType.Int32, typeof(int), "Port", null),
			};

		/// <summary>
		/// The first two bytes of the blob are the address family. Old-version logs store it in
		/// host order, newer ones in network order. On a little-endian host, the bytes 00 02 read
		/// as 0x0200, and HostToNetworkOrder turns that into 2, InterNetwork.
		/// </summary>
		private static ObjectInstance readSockAddr(LogBinaryReader br)
		{
			ObjectInstance retVal = null;

			byte[] data = br.ReadBytes();

			AddressFamily af;
			if(br.IsOldVersion)
			{
				af = (AddressFamily)BitConverter.ToInt16(data, 0);
			}
			else
			{
				short tmp = BitConverter.ToInt16(data, 0);
				af = (AddressFamily)IPAddress.HostToNetworkOrder(tmp);
			}

			// The SocketAddress constructor writes the family itself, so the copy starts at index
			// 2.
			SocketAddress sa = new SocketAddress(af, data.Length);
			// first 2 bytes is AF
			for(int i = 2; i < data.Length; i++)
			{
				sa[i] = data[i];
			}

			// only support IPv4 and IPv6 for now
			if(af == AddressFamily.InterNetwork || af == AddressFamily.InterNetworkV6)
			{
				// need to create an ipendpoint to extract ip and port
				System.Net.IPEndPoint ip;
				// Create decodes sa through an endpoint of the matching family, so the template is
				// 0 for IPv4 and IPv6Any for IPv6.
				if(af == AddressFamily.InterNetwork)
				{
					// this wackiness is required b/c they didn't finish implementing IPEndPoint
					IPEndPoint ipep = new System.Net.IPEndPoint(0, 0);

					ip = (System.Net.IPEndPoint)ipep.Create(sa);
				}
				else
				{
					IPEndPoint ipep = new System.Net.IPEndPoint(System.Net.IPAddress.IPv6Any, 0);

					ip = (System.Net.IPEndPoint)ipep.Create(sa);
				}

				Hashtable datum = new Hashtable();
				datum["Address"] = ip.Address;
				datum["Port"] = ip.Port;
				retVal = new ObjectInstance(kIPAddressElements, ip.GetType().FullName, ip.ToString(), datum);
			}
			else
			{
				// This is not an IOException, so it escapes ParseLog's catch and aborts the whole
				// parse.
				throw new System.NotSupportedException("Address family " + af + " is not supported");
			}

			return retVal;
		}

		/// <summary>
		/// Returns one boxed value and consumes exactly that element's bytes, which keeps the
		/// stream aligned for the next element.
		/// </summary>
		private static object readElement(Element e, LogBinaryReader br)
		{
			object data = null;

			switch(e.ElementType)
			{
				case ElementType.Boolean:
				{					
					// A 4-byte int: any nonzero value becomes true.
					data = Convert.ToBoolean(br.ReadInt32());
					break;
				}
				case ElementType.ByteArray:
				{
					data = new ArrayInstance(br.ReadBytes());
					break;
				}
				case ElementType.ErrorCode:
				{
					data = br.ReadUInt32();
					break;
				}
				case ElementType.Guid:
				{
					// The second and third fields each take 4 bytes and are truncated to their low
					// 16 bits, so an encoded Guid uses 20 bytes. A b of 0x0001ABCD becomes
					// (short)0xABCD.
					int a = br.ReadInt32();
					int b = br.ReadInt32();
					int c = br.ReadInt32();
					byte[] d = br.ReadBytes(8);
					data = new Guid(a, 
						(short)b, 
						(short)c, 
						d[0], 
						d[1], 
						d[2], 
						d[3], 
						d[4], 
						d[5], 
						d[6], 
						d[7]
						);
					break;
				}
				case ElementType.Int32:
				{
					data = br.ReadInt32();
					break;
				}
				case ElementType.IPAddress4:
				{
					// create an IPAddress object
					data = new IPAddress(br.ReadRawUInt32());
					break;
				}
				case ElementType.IPAddress4Array:
				{
					// A count of 0 or less gives an empty array.
					int count = br.ReadInt32();
					ArrayList temp = new ArrayList();
					for(int i = 0; i < count; i++)
					{
						temp.Add(new IPAddress(br.ReadRawUInt32()));
					}

					data = new ArrayInstance(temp.ToArray(typeof(System.Net.IPAddress)));
					break;
				}
				case ElementType.Int64:
				{
					data = br.ReadInt64();
					break;
				}
				case ElementType.SocketAddressArray:
				{
					int count = br.ReadInt32();
					ArrayList temp = new ArrayList();
					for(int i = 0; i < count; i++)
					{
						temp.Add(readSockAddr(br));
					}

					data = new ArrayInstance(temp.ToArray(typeof(ObjectInstance)));
					break;
				}
				case ElementType.SocketAddress:
				{
					data = readSockAddr(br);
					break;
				}
				case ElementType.String:
				{
					data = br.ReadString();
					break;
				}
				case ElementType.StringArray:
				{
					data = br.ReadStringArray();
					break;
				}
				case ElementType.UInt32:
				{
					data = br.ReadUInt32();
					break;
				}
				case ElementType.Enum:
				{
					// Values not defined in e.RealType still pass through as that enum type.
					data = Enum.ToObject(e.RealType, br.ReadUInt32());
					break;
				}
				case ElementType.UInt32Array:
				{
					data = new ArrayInstance(br.ReadUInt32Array());
					break;
				}
				case ElementType.Version:
				{
					// Read as major, minor, build, revision. A negative part makes the Version
					// constructor throw ArgumentOutOfRangeException, which ParseLog does not
					// catch.
					data = new Version(br.ReadInt32(), br.ReadInt32(), br.ReadInt32(), br.ReadInt32());
					break;
				}
				case ElementType.Custom:
				{
					// Nested elements are read in declared order into a table keyed by name. A
					// nested Conditional has no case here and reaches the default throw.
					CustomType ct = e.CustomType;
					Hashtable datum = new Hashtable();
					foreach(Element ne in ct.Elements)
					{
						datum[ne.Name] = readElement(ne, br);
					}

					string label = null;
					if(ct.DisplayMember != null)
					{
						Object disp = datum[ct.DisplayMember];
						TypeConverter tc = TypeDescriptor.GetConverter(disp);
						label = (string)tc.ConvertTo(disp, typeof(string));
					}

					// This covers both a missing DisplayMember and a converter that returns null.
					if(label == null)
					{
						label = ct.TypeName;
					}

					data = new ObjectInstance(ct.Elements, ct.TypeName, label, datum);
					break;
				}
				case ElementType.CustomArray:
				{
					int count = br.ReadInt32();
					ArrayList temp = new ArrayList();

					// The element is cloned so the format's shared element keeps CustomArray. The
					// clone keeps CustomType, so a count of 3 reads three Custom instances.
					Element ne = e.Clone();
					ne.ElementType = ElementType.Custom; // want singular version

					for(int i = 0; i < count; i++)
					{
						temp.Add(readElement(ne, br));
					}

					data = new ArrayInstance(temp.ToArray(typeof(ObjectInstance)));
					break;
				}
				default:
				{
					// ParseLog filters out Conditional before calling this method, so only nested
					// or unknown kinds land here.
					throw new System.NotSupportedException();
				}
			}

			return data;
		}

		/// <summary>
		/// Builds the union of all fields across record types, after five fixed header columns. A
		/// name used by several record types shares one column when its type matches, and throws
		/// otherwise. Hashtable enumeration order is unspecified, so the column order need not
		/// follow insertion order.
		/// </summary>
		private static void addColumns(DataTable data, LogFormat format)
		{
			// add new table columns based on format
			Hashtable cols = new Hashtable();
			cols["Record Name"] = typeof(String);
			cols["Record Class"] = typeof(RecordClass);
			cols["SubSystem Type"] = typeof(SubSystem);
			cols["Record ID"] = typeof(uint);
			cols["Timestamp"] = typeof(DateTime);
			foreach(RecordType rt in format.GetRecordTypes())
			{
				foreach(Element e in rt.Elements)
				{
					if(e.ElementType != ElementType.Conditional &&
						e.RealType != null)
					{
						if(cols.ContainsKey(e.Name))
						{
							// if field name already exists, it must have same type
							// if not, log format error
							if(!cols[e.Name].Equals(e.RealType))
							{
								throw new System.ApplicationException("Redefining field name/type pair");
							}
						}
						else
						{
							cols[e.Name] = e.RealType;
						}
					}
				}
			}

			foreach(DictionaryEntry x in cols)
			{
				data.Columns.Add(new DataColumn((string)x.Key, (Type)x.Value));
			}
		}

		/// <summary>
		/// Creates and appends the row, which stays in the table even if later element reads fail.
		/// </summary>
		private static DataRow addGenericRecordInfo(DataTable data, string recName, RecordClass rc, SubSystem ss, int rid, DateTime dt)
		{
			DataRow r = data.NewRow();
			r["Record Name"] = recName;
			r["Record Class"] = rc;
			r["SubSystem Type"] = ss;
			r["Record ID"] = (uint)rid;
			r["Timestamp"] = dt;
			data.Rows.Add(r);

			return r;
		}
	}
}

using System;
using System.Runtime.Serialization;
using System.Runtime.Serialization.Formatters;

namespace WELRONEX.MetaDraw
{
	internal class AssemblyVersionBinder : SerializationBinder
	{
		/// <summary>
		/// assemblyName is ignored, so the type is whatever Type.GetType finds for typeName alone,
		/// or null if it finds none.
		/// </summary>
		public override Type BindToType(string assemblyName, string typeName)
		{
			return(Type.GetType(typeName));
		}
	};

	[Serializable]
	internal class MDStreamHeader : ISerializable
	{
		private byte m_ubVerMajor;		// 2
		private byte m_ubVerMinor;		// 0
		private byte m_ubVerBuild;		// 11
		private byte m_ubRevision;		// 1
		private uint m_ulCount;			// property count
		private uint m_ulReserved;		// not used
		private string m_strSerNum;

		private MDStreamHeader(SerializationInfo pInfo, StreamingContext Context)
		{
			m_ubVerMajor = pInfo.GetByte("VerMajor");
			m_ubVerMinor = pInfo.GetByte("VerMinor");
			m_ubVerBuild = pInfo.GetByte("VerBuild");
			m_ubRevision = pInfo.GetByte("Revision");
			m_ulCount = pInfo.GetUInt32("PropCount");
			m_ulReserved = pInfo.GetUInt32("Reserved");
			m_strSerNum = pInfo.GetString("SerNumber");
		}
		
		public MDStreamHeader(int lPropCount, string strSerNum)
		{
			m_ubVerMajor = 2;
			m_ubVerMinor = 0;
			m_ubVerBuild = 11;
			m_ubRevision = 1;
			// A negative count wraps on this cast: -1 is stored as 4294967295.
			m_ulCount = (uint)lPropCount;
			m_ulReserved = 0;
			m_strSerNum = strSerNum;
		}

		public uint GetCount()
		{
			return(m_ulCount);
		}


		public virtual void GetObjectData(SerializationInfo pInfo, StreamingContext Context)
		{
			pInfo.AddValue("VerMajor", m_ubVerMajor);
			pInfo.AddValue("VerMinor", m_ubVerMinor);
			pInfo.AddValue("VerBuild", m_ubVerBuild);
			pInfo.AddValue("Revision", m_ubRevision);
			pInfo.AddValue("PropCount", m_ulCount);
			pInfo.AddValue("Reserved", m_ulReserved);
			pInfo.AddValue("SerNumber", m_strSerNum);
		}
	}//MDStreamHeader

	[Serializable]
	internal class MDStreamData : ISerializable
	{
		private string m_strName;
		private object m_objValue;

		private MDStreamData(SerializationInfo pInfo, StreamingContext Context)
		{
			m_strName = pInfo.GetString("N");
			m_objValue = pInfo.GetValue("V", typeof(object));
		}
		
		public MDStreamData(string strName, object objValue)
		{
			m_strName = strName;
			m_objValue = objValue;
		}

		public string Name()
		{
			return(m_strName);
		}

		public object Value()
		{
			return(m_objValue);
		}

		public virtual void GetObjectData(SerializationInfo pInfo, StreamingContext Context)
		{
			pInfo.AddValue("N", m_strName);
			pInfo.AddValue("V", m_objValue);
		}
	}//MDStreamData
}

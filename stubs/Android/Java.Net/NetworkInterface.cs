// Stand-in for Mono.Android's Java.Net.NetworkInterface: the machine's network interfaces (System.Net), with the
// name, index and hardware address Java gives; NetworkInterfaces enumerates them as java.util.Enumeration does.
using System.Linq;
using Android.Runtime;
using Java.Util;

namespace Java.Net
{
	[Register ("java/net/NetworkInterface", DoNotGenerateAcw = true)]
	public sealed class NetworkInterface : Java.Lang.Object
	{
		readonly System.Net.NetworkInformation.NetworkInterface nic;

		NetworkInterface (System.Net.NetworkInformation.NetworkInterface nic, int index)
		{
			this.nic = nic;
			Index = index;
		}

		public string DisplayName => nic.Name;

		public int Index { get; }

		/// <summary>The MAC address; null when the interface has none (loopback).</summary>
		public byte[] GetHardwareAddress ()
		{
			var bytes = nic.GetPhysicalAddress ().GetAddressBytes ();
			return bytes.Length == 0 ? null : bytes;
		}

		public static IEnumeration NetworkInterfaces
			=> new Enumeration (System.Net.NetworkInformation.NetworkInterface.GetAllNetworkInterfaces ()
				.Select ((n, i) => new NetworkInterface (n, n.Supports (System.Net.NetworkInformation.NetworkInterfaceComponent.IPv4) ? n.GetIPProperties ().GetIPv4Properties ()?.Index ?? i + 1 : i + 1))
				.ToArray ());

		sealed class Enumeration : Java.Lang.Object, IEnumeration
		{
			readonly NetworkInterface[] items;
			int next;

			public Enumeration (NetworkInterface[] items)
			{
				this.items = items;
			}

			public bool HasMoreElements => next < items.Length;

			public Java.Lang.Object NextElement () => items [next++];
		}
	}
}

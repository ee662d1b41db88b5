/*
 * Describes a Java builder of melody speaker commands. A SoundSetting is appended alone, or
 * together with raw sound bytes, and GetCommands returns the resulting bytes. Calls reach Java
 * through the registered names and IMelodySpeakerCommandBuilderInvoker.
 */
using System;
using Android.Runtime;

namespace Com.Mivadex.Zaldano
{
	[Register ("com/mivadex/zaldano/IMelodySpeakerCommandBuilder", "", "Com.Mivadex.Zaldano.IMelodySpeakerCommandBuilderInvoker")]
	public interface IMelodySpeakerCommandBuilder : IJavaObject, IDisposable
	{

		[global::Android.Runtime.Register ("appendSound", "(Lcom/mivadex/zaldano/SoundSetting;)V", "GetAppendSound_Lcom_mivadex_zaldano_SoundSetting_Handler:Com.Mivadex.Zaldano.IMelodySpeakerCommandBuilderInvoker, JalraZo")]
		void AppendSound (global::Com.Mivadex.Zaldano.SoundSetting p0);

		/// <summary>
		/// The sound bytes and the setting are passed together in one call, matching the Java
		/// signature "([BLcom/mivadex/zaldano/SoundSetting;)V".
		/// </summary>
		[global::Android.Runtime.Register ("appendSoundData", "([BLcom/mivadex/zaldano/SoundSetting;)V", "GetAppendSoundData_arrayBLcom_mivadex_zaldano_SoundSetting_Handler:Com.Mivadex.Zaldano.IMelodySpeakerCommandBuilderInvoker, JalraZo")]
		void AppendSoundData (byte[] p0, global::Com.Mivadex.Zaldano.SoundSetting p1);

		/// <summary>
		/// Although the Java name "getCommands" matches the display builder's, the connector points
		/// at this interface's own invoker, so the two bindings never share a handler.
		/// </summary>
		[global::Android.Runtime.Register ("getCommands", "()[B", "GetGetCommandsHandler:Com.Mivadex.Zaldano.IMelodySpeakerCommandBuilderInvoker, JalraZo")]
		byte[] GetCommands ();

	}
}

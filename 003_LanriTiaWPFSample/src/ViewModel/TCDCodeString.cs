/*
 * Builds, once per process, a fixed list of message codes paired with Japanese display labels for
 * a combo box to bind to. Instances are created only in the static constructor, through AddItem.
 */
using System;
using System.Collections.Generic;
using LanriTia.FLNet;

namespace LanriTia.WPFSample.ViewModel
{
	/// <summary>
	/// コンボボックスコントロールに表示するのに使用するクラスです。
	/// <see cref="TCDCodeItems"/> プロパティにインスタンスへの参照が設定されます。
	/// </summary>
	public class TCDCodeString
	{
		/// <summary>
		/// The list order here is the order of the combo box items.
		/// </summary>
		static TCDCodeString()
		{
			TCDCodeItems = new List<TCDCodeString>();
			AddItem(TCDCode.ByteBlockReadReq, "バイトブロックリード要求");
			AddItem(TCDCode.ByteBlockWriteReq, "バイトブロックライト要求");
			AddItem(TCDCode.WordBlockReadReq, "ワードブロックリード要求");
			AddItem(TCDCode.WordBlockWriteReq, "ワードブロックライト要求");
			AddItem(TCDCode.NetworkParameterReadReq, "ネットワークパラメタリード要求");
			AddItem(TCDCode.NetworkParameterWriteReq, "ネットワークパラメタライト要求");
			AddItem(TCDCode.StopReq, "停止指令要求");
			AddItem(TCDCode.RunReq, "運転指令要求");
			AddItem(TCDCode.LogDataReadReq, "ログリード要求");
			AddItem(TCDCode.LogDataClearReq, "ログクリア要求");
			AddItem(TCDCode.MessageLoopbackReq, "折り返し試験要求");
			AddItem(TCDCode.ProfileReadReq, "プロファイルリード要求");
			AddItem(TCDCode.TransparentMessage59999, "透過型メッセージ59999");

			// Drops the spare capacity left by the list's growth, since nothing here adds to the
			// list afterwards.
			TCDCodeItems.TrimExcess();
		}

		private TCDCodeString(TCDCode code, string str)
		{
			this.Code = code;
			this.String = str;
		}

		/// <summary>
		/// Holds 13 entries once the static constructor has run. The setter is public, so a caller
		/// can replace the list.
		/// </summary>
		public static List<TCDCodeString> TCDCodeItems { get; set; }
		public TCDCode Code { get; set; }
		public string String { get; set; }

		private static void AddItem(TCDCode code, string str)
		{
			TCDCodeString item = new TCDCodeString(code, str);
			TCDCodeItems.Add(item);
		}
	}
}

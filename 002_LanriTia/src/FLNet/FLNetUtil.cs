namespace LanriTia.FLNet
{
    /// <summary>
    /// FL-netのパラメータを検査するユーティリティクラスです。
    /// </summary>
    public static class FLNetUtil
    {
        /// <summary>
        /// 共通メモリ領域ごとの最大ワード数を取得します。
        /// 添字1が共通メモリ１（512ワード）、添字2が共通メモリ２（8192ワード）で、添字0は使用しません。
        /// 読み出すたびに新しい配列を返すため、変更しても元の値には影響しません。
        /// </summary>
        public static ushort[] CommonSizeMax
        {
            get { return new ushort[] { 0, 512, 8192 }; }
        }

        /// <summary>
        /// 共通メモリの先頭アドレスを検査します。
        /// </summary>
        /// <param name="area">共通メモリ番号（1 または 2）</param>
        /// <param name="address">先頭アドレス [ワード]</param>
        /// <exception cref="System.ArgumentOutOfRangeException">
        /// 共通メモリ番号またはアドレスが範囲外です。
        /// </exception>
        public static void CheckAddress(byte area, ushort address)
        {
            if (address >= AreaSize(area))
            {
                throw new System.ArgumentOutOfRangeException("address"); /// 引数 address は 共通メモリの範囲外です。
            }
        }

        /// <summary>
        /// 共通メモリのサイズを検査します。
        /// </summary>
        /// <param name="area">共通メモリ番号（1 または 2）</param>
        /// <param name="size">サイズ [ワード]</param>
        /// <exception cref="System.ArgumentOutOfRangeException">
        /// 共通メモリ番号またはサイズが範囲外です。
        /// </exception>
        public static void CheckSize(byte area, ushort size)
        {
            if (size > AreaSize(area))
            {
                throw new System.ArgumentOutOfRangeException("size"); /// 引数 size は 共通メモリの最大サイズを超えています。
            }
        }

        /// <summary>
        /// ノード番号を検査します。
        /// </summary>
        /// <param name="node">ノード番号（1 ～ 254）</param>
        /// <param name="allowBroadcast">同報（255）を許す場合はtrue</param>
        /// <exception cref="System.ArgumentOutOfRangeException">
        /// ノード番号が範囲外です。
        /// </exception>
        public static void CheckNodeNumber(byte node, bool allowBroadcast)
        {
            if (node < 1 || (node == 255 && !allowBroadcast))
            {
                throw new System.ArgumentOutOfRangeException("node"); /// 引数 node は 1 ～ 254（同報時 255）の範囲外です。
            }
        }

        private static ushort AreaSize(byte area)
        {
            if (area < 1 || area > 2)
            {
                throw new System.ArgumentOutOfRangeException("area"); /// 引数 area は 1 ～ 2 の範囲外です。
            }

            return CommonSizeMax[area];
        }
    }
}

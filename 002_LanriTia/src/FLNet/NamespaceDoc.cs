namespace LanriTia.FLNet
{
    /// <summary>
    /// FL-net.dll のライブラリです。
    /// FL-net機器の送信メッセージ作成及び受信メッセージ解析を行います。
    /// </summary>
    class NamespaceDoc
    { } // Used to document namespaces
}

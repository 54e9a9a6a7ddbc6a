namespace LanriTia.FLPCI
{
    /// <summary>
    /// FL-PCI.dll のライブラリです。
    /// FL-PCI用アプリケーション作成用のライブラリです。
    /// </summary>
    class NamespaceDoc
    { } // Used to document namespaces
}

namespace IntelliCAD
{
    /// <summary>
    /// Specifies the value associated with the viewports.
    /// </summary>
    public enum WhichViewport
    {
        vicActiveViewport,
        vicAllViewports
    }
}

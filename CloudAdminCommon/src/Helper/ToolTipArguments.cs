using CloudAdminAPI.Interfaces;

namespace CloudAdminCommon.Helper
{
    /// <summary>
    /// One finished tooltip of the navigation tree, passed from the worker that builds it.
    /// </summary>
    public class ToolTipArguments
    {
        public ToolTipArguments(IBaseItem baseItem, string toolTipText)
        {
            BaseItem = baseItem;
            ToolTipText = toolTipText;
        }

        public IBaseItem BaseItem { get; private set; }
        public string ToolTipText { get; private set; }
    }
}

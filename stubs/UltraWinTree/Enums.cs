// Stand-in for the third-party tree control (Infragistics.Win.UltraWinTree), written for this suite:
// the enumerations the licence manager's designer and code set.
namespace Infragistics.Win
{
    /// <summary>Border of the tree. None draws no border, Inset a sunken one, any other value a single line.</summary>
    public enum UIElementBorderStyle
    {
        Default = 0,
        None = 1,
        Solid = 2,
        Inset = 3
    }
}

namespace Infragistics.Win.UltraWinTree
{
    /// <summary>How the tree draws: WithoutLines hides the lines between nodes.</summary>
    public enum UltraTreeDisplayStyle
    {
        Standard = 0,
        WithLines = 1,
        WithoutLines = 2
    }

    /// <summary>When the plus/minus signs are hidden: Always hides them, any other value shows them.</summary>
    public enum HideExpansionIndicators
    {
        Default = 0,
        Never = 1,
        Always = 2
    }

    /// <summary>Order RefreshSort puts nodes in; Default and None leave them as added.</summary>
    public enum SortType
    {
        Default = 0,
        None = 1,
        Ascending = 2,
        Descending = 3
    }
}

/*
 * Tells whether a tree node is shown, or hidden with its children shown or hidden.
 */
namespace SylaTec
{
    public enum ShownStates
    {
        // normal
        ShownInTree = 0,

        // Hidden nodes
        Hidden_ShowChildren,
        Hidden_HideChildren
    }
}

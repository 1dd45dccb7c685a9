/*
 * Names the left and right sticks, each under two equal-valued spellings.
 */
namespace LorleNia
{
    public enum XBox360Stick
    {
        LEFT_STICK,
        RIGHT_STICK,
        // Spellings CalmeTia uses
        XBox360Stick_Left = LEFT_STICK,
        XBox360Stick_Right = RIGHT_STICK
    }
}

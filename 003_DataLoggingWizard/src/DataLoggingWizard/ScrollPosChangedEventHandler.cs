/*
 * Declares the handler signature for scroll position changes, which receives
 * ScrollPosChangedEventArgs.
 */
namespace DataLoggingWizard
{
	public delegate void ScrollPosChangedEventHandler(object sender, ScrollPosChangedEventArgs e);
}

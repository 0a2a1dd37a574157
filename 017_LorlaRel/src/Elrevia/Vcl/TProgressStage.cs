/*
 * Starting, running and ending stages as byte ordinals 0, 1 and 2.
 */
namespace Elrevia.Vcl {
	public enum TProgressStage : byte {
		psStarting = 0x0,
		psRunning = 0x1,
		psEnding = 0x2
	}
}

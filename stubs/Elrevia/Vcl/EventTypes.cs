// STAND-IN written from its callers: event types of the Classes and Graphics units.
namespace Elrevia.Vcl
{
    /// <summary>TParser.OnError: Handled set to true stops the parser error from being raised.</summary>
    public delegate void TParserErrorEvent(object Sender, string Message, ref bool Handled);

    /// <summary>TGraphic/TPicture.OnProgress: the stage and percentage of a long load or draw.</summary>
    public delegate void TProgressEvent(object Sender, TProgressStage Stage, byte PercentDone, bool RedrawNow, TRect R, string Msg);
}

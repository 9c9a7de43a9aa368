/// <summary>
/// How the registration dialog was left.
/// </summary>
public enum ActivationResult
{
    None,
    Continue
}

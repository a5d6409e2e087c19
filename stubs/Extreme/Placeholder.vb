' Stand-in for the Extreme Optimization numerical library (outside library, not served by any registry here).
Namespace Extreme.Mathematics
End Namespace

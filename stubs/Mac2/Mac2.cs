// Stand-in for Mac2, the licence component that FileRoutines.GetInquiry asks.
// It stands in for a licence server that can't be had here, so it always refuses: status 3.
public class Mac2
{
    public static int get_status(int year, bool silent)
    {
        return 3;
    }
}

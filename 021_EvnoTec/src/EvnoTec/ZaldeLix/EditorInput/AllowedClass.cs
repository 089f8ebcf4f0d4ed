/*
 * Holds an RXClass together with an ExactMatch flag; the constructor only stores both values in
 * public fields.
 */
using EvnoTec.ZaldeLix.Runtime;

namespace EvnoTec.ZaldeLix.EditorInput {

internal class AllowedClass
    {
    public RXClass ClassToMatch;
    public bool ExactMatch;
        
    public AllowedClass(RXClass classToMatch, bool exactMatch)
    {
        ClassToMatch = classToMatch;
        ExactMatch = exactMatch;
    }
    }
}

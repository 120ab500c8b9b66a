''' <summary>
''' Proof sizes named w&lt;width&gt;h&lt;height&gt;, which Settings.Width and Height parse. The
''' Setup tab's slider positions 0, 1, 2, … are these members in order.
''' </summary>
Public Enum ProofSize
    w300h200
    w450h300
    w600h400
    w750h500
    w900h600
End Enum

Imports ZalsaNo
Namespace Global.baa
    Partial Friend Class ben
        ''' <summary>
        ''' Shared table of texts indexed by text number. It must be assigned before any GetString
        ''' method runs, or the read in that method throws a NullReferenceException.
        ''' </summary>
        Friend Shared eir As String()

        ''' <summary>
        ''' Each GetString method returns table entry n when it is not Nothing. Otherwise it returns
        ''' the result of eis for the same n.
        ''' </summary>
        Public Shared Function GetString1754() As String
            ' Across the whole file, each second argument equals the previous method's second
            ' argument plus the previous third argument. The third argument is never zero.
            Return If(eir(1754), eis(1754, 18651, 1))
        End Function
        ''' <summary>
        ''' Callers pick a text by calling the method whose name carries its number, since none of
        ''' these methods takes a parameter. Text 1755 is reachable only here, and its table index
        ''' and first argument both equal 1755.
        ''' </summary>
        Public Shared Function GetString1755() As String
            ' Here the third argument is 3, so the next method's second argument jumps by 3, from
            ' 18652 to 18655, not by 1.
            Return If(eir(1755), eis(1755, 18652, 3))
        End Function
        ''' <summary>
        ''' GetString1756 carries on from 1755: 1755 passes 18652 and 3, and 18652 + 3 = 18655,
        ''' which is exactly the second argument used here.
        ''' </summary>
        Public Shared Function GetString1756() As String
            ' The two-operand If reads eir(1756) once and returns it whenever it is not Nothing. A
            ' filled slot never reaches eis, so eis and its three arguments matter only while slot
            ' 1756 holds Nothing.
            Return If(eir(1756), eis(1756, 18655, 1))
        End Function
        ''' <summary>
        ''' Text 1757 passes 18656, one past 1756's 18655, because 1756's third argument is 1.
        ''' </summary>
        Public Shared Function GetString1757() As String
            Return If(eir(1757), eis(1757, 18656, 1))
        End Function
        ''' <summary>
        ''' Third argument 3 again. With 18657 here, text 1759 must start at 18657 + 3 = 18660, and
        ''' it does.
        ''' </summary>
        Public Shared Function GetString1758() As String
            Return If(eir(1758), eis(1758, 18657, 3))
        End Function
        ''' <summary>
        ''' From 1759 through 1761 the second argument climbs 18660, 18661, 18662, one step per
        ''' method, because 1759 and 1760 each pass a third argument of 1.
        ''' </summary>
        Public Shared Function GetString1759() As String
            Return If(eir(1759), eis(1759, 18660, 1))
        End Function
        ''' <summary>
        ''' These Public methods sit on a Friend class, so code outside the same assembly cannot
        ''' call them even though each method is marked Public.
        ''' </summary>
        Public Shared Function GetString1760() As String
            Return If(eir(1760), eis(1760, 18661, 1))
        End Function
        ''' <summary>
        ''' Text 1761 passes 2, so 1762 starts at 18662 + 2 = 18664. A third argument of 2 always
        ''' leaves a gap of two between neighbouring second arguments.
        ''' </summary>
        Public Shared Function GetString1761() As String
            Return If(eir(1761), eis(1761, 18662, 2))
        End Function
        ''' <summary>
        ''' Every third argument in the file is positive, so the second arguments rise strictly from
        ''' method to method. No two methods hand eis the same second argument, and ordering by text
        ''' number gives the same order as ordering by second argument.
        ''' </summary>
        Public Shared Function GetString1762() As String
            Return If(eir(1762), eis(1762, 18664, 3))
        End Function
        ''' <summary>
        ''' Texts 1763 and 1764 each pass 2, moving the second argument from 18667 to 18669 and then
        ''' to 18671.
        ''' </summary>
        Public Shared Function GetString1763() As String
            Return If(eir(1763), eis(1763, 18667, 2))
        End Function
        Public Shared Function GetString1764() As String
            Return If(eir(1764), eis(1764, 18669, 2))
        End Function
        ''' <summary>
        ''' Editing one third argument has a knock-on effect. To keep the sum rule, every later
        ''' second argument in the file would have to move by the same difference. For example,
        ''' raising 1765's 1 to 2 would shift 1766's 18672 to 18673 and so on down to 2175.
        ''' </summary>
        Public Shared Function GetString1765() As String
            Return If(eir(1765), eis(1765, 18671, 1))
        End Function
        Public Shared Function GetString1766() As String
            Return If(eir(1766), eis(1766, 18672, 1))
        End Function
        ''' <summary>
        ''' Text 1767 passes 3 from 18673, so 1768 opens at 18676.
        ''' </summary>
        Public Shared Function GetString1767() As String
            Return If(eir(1767), eis(1767, 18673, 3))
        End Function
        Public Shared Function GetString1768() As String
            Return If(eir(1768), eis(1768, 18676, 1))
        End Function
        ''' <summary>
        ''' Text 1769 passes 1 from 18677, so 1770 starts at 18678 and then passes 3, which gives
        ''' 18681 for 1771.
        ''' </summary>
        Public Shared Function GetString1769() As String
            Return If(eir(1769), eis(1769, 18677, 1))
        End Function
        Public Shared Function GetString1770() As String
            Return If(eir(1770), eis(1770, 18678, 3))
        End Function
        ''' <summary>
        ''' Texts 1771, 1772 and 1773 take 2, 3 and 3. They carry the second argument from 18681 to
        ''' 18683, then 18686, then 18689.
        ''' </summary>
        Public Shared Function GetString1771() As String
            Return If(eir(1771), eis(1771, 18681, 2))
        End Function
        Public Shared Function GetString1772() As String
            Return If(eir(1772), eis(1772, 18683, 3))
        End Function
        ''' <summary>
        ''' Worked check for 1773: 18686 + 3 = 18689, which is the value GetString1774 passes.
        ''' </summary>
        Public Shared Function GetString1773() As String
            Return If(eir(1773), eis(1773, 18686, 3))
        End Function
        ''' <summary>
        ''' Texts 1774 and 1775 both pass 2, so the values run 18689, 18691, then 18693 for 1776.
        ''' </summary>
        Public Shared Function GetString1774() As String
            Return If(eir(1774), eis(1774, 18689, 2))
        End Function
        Public Shared Function GetString1775() As String
            Return If(eir(1775), eis(1775, 18691, 2))
        End Function
        Public Shared Function GetString1776() As String
            Return If(eir(1776), eis(1776, 18693, 1))
        End Function
        ''' <summary>
        ''' When slot 1777 holds Nothing, the method returns whatever eis(1777, 18694, 1) returns,
        ''' with no further check. A Nothing coming back from eis would therefore reach the caller
        ''' unchanged.
        ''' </summary>
        Public Shared Function GetString1777() As String
            Return If(eir(1777), eis(1777, 18694, 1))
        End Function
        ''' <summary>
        ''' These methods never write to eir. Whether a slot holds Nothing, and so whether eis runs,
        ''' is decided again on every call. Text 1778 passes 3 from 18695, leaving 18698 for 1779.
        ''' </summary>
        Public Shared Function GetString1778() As String
            Return If(eir(1778), eis(1778, 18695, 3))
        End Function
        Public Shared Function GetString1779() As String
            Return If(eir(1779), eis(1779, 18698, 1))
        End Function
        ''' <summary>
        ''' Texts 1779 and 1780 pass 1 each: 18698, then 18699, then 18700 for 1781.
        ''' </summary>
        Public Shared Function GetString1780() As String
            Return If(eir(1780), eis(1780, 18699, 1))
        End Function
        ''' <summary>
        ''' Text 1781 takes 2 and 1782 takes 3, so the values go 18700, 18702, 18705.
        ''' </summary>
        Public Shared Function GetString1781() As String
            Return If(eir(1781), eis(1781, 18700, 2))
        End Function
        Public Shared Function GetString1782() As String
            Return If(eir(1782), eis(1782, 18702, 3))
        End Function
        Public Shared Function GetString1783() As String
            Return If(eir(1783), eis(1783, 18705, 2))
        End Function
        ''' <summary>
        ''' Texts 1784 and 1785 take single steps, 18707 to 18708 to 18709. Text 1786 then passes 2,
        ''' giving 18711 for 1787.
        ''' </summary>
        Public Shared Function GetString1784() As String
            Return If(eir(1784), eis(1784, 18707, 1))
        End Function
        Public Shared Function GetString1785() As String
            Return If(eir(1785), eis(1785, 18708, 1))
        End Function
        Public Shared Function GetString1786() As String
            Return If(eir(1786), eis(1786, 18709, 2))
        End Function
        ''' <summary>
        ''' Text 1787 passes 3 from 18711, and 1788 starts at 18714.
        ''' </summary>
        Public Shared Function GetString1787() As String
            Return If(eir(1787), eis(1787, 18711, 3))
        End Function
        Public Shared Function GetString1788() As String
            Return If(eir(1788), eis(1788, 18714, 2))
        End Function
        ''' <summary>
        ''' Texts 1789 and 1790 pass 1. Text 1791 at 18718 passes 3, so 1792 sits at 18721.
        ''' </summary>
        Public Shared Function GetString1789() As String
            Return If(eir(1789), eis(1789, 18716, 1))
        End Function
        Public Shared Function GetString1790() As String
            Return If(eir(1790), eis(1790, 18717, 1))
        End Function
        Public Shared Function GetString1791() As String
            Return If(eir(1791), eis(1791, 18718, 3))
        End Function
        Public Shared Function GetString1792() As String
            Return If(eir(1792), eis(1792, 18721, 1))
        End Function
        Public Shared Function GetString1793() As String
            Return If(eir(1793), eis(1793, 18722, 1))
        End Function
        ''' <summary>
        ''' Text 1794 adds 3 to 18723, giving 18726 for 1795.
        ''' </summary>
        Public Shared Function GetString1794() As String
            Return If(eir(1794), eis(1794, 18723, 3))
        End Function
        Public Shared Function GetString1795() As String
            Return If(eir(1795), eis(1795, 18726, 1))
        End Function
        Public Shared Function GetString1796() As String
            Return If(eir(1796), eis(1796, 18727, 1))
        End Function
        ''' <summary>
        ''' Three methods in a row, 1797 to 1799, pass 2: 18728, 18730, 18732, and then 18734 for
        ''' 1800.
        ''' </summary>
        Public Shared Function GetString1797() As String
            Return If(eir(1797), eis(1797, 18728, 2))
        End Function
        Public Shared Function GetString1798() As String
            Return If(eir(1798), eis(1798, 18730, 2))
        End Function
        Public Shared Function GetString1799() As String
            Return If(eir(1799), eis(1799, 18732, 2))
        End Function
        ''' <summary>
        ''' Text 1800 passes 3 from 18734, so 1801 starts at 18737.
        ''' </summary>
        Public Shared Function GetString1800() As String
            Return If(eir(1800), eis(1800, 18734, 3))
        End Function
        ''' <summary>
        ''' Texts 1801 to 1804 each pass 2, stepping 18737, 18739, 18741, 18743 and reaching 18745
        ''' for 1805.
        ''' </summary>
        Public Shared Function GetString1801() As String
            Return If(eir(1801), eis(1801, 18737, 2))
        End Function
        Public Shared Function GetString1802() As String
            Return If(eir(1802), eis(1802, 18739, 2))
        End Function
        ''' <summary>
        ''' In every method shown, the first argument passed to eis equals both the index read from
        ''' eir and the number in the method name. If only one of them were changed, the method
        ''' would test one slot but ask eis about another text.
        ''' </summary>
        Public Shared Function GetString1803() As String
            Return If(eir(1803), eis(1803, 18741, 2))
        End Function
        Public Shared Function GetString1804() As String
            Return If(eir(1804), eis(1804, 18743, 2))
        End Function
        Public Shared Function GetString1805() As String
            Return If(eir(1805), eis(1805, 18745, 1))
        End Function
        Public Shared Function GetString1806() As String
            Return If(eir(1806), eis(1806, 18746, 1))
        End Function
        ''' <summary>
        ''' Text 1807 passes 3 from 18747, so 1808 begins at 18750.
        ''' </summary>
        Public Shared Function GetString1807() As String
            Return If(eir(1807), eis(1807, 18747, 3))
        End Function
        Public Shared Function GetString1808() As String
            Return If(eir(1808), eis(1808, 18750, 1))
        End Function
        Public Shared Function GetString1809() As String
            Return If(eir(1809), eis(1809, 18751, 1))
        End Function
        ''' <summary>
        ''' Texts 1810 and 1811 pass 2 each, giving 18752 then 18754. Text 1812 starts at 18756 and
        ''' passes 3, so 1813 is at 18759.
        ''' </summary>
        Public Shared Function GetString1810() As String
            Return If(eir(1810), eis(1810, 18752, 2))
        End Function
        Public Shared Function GetString1811() As String
            Return If(eir(1811), eis(1811, 18754, 2))
        End Function
        Public Shared Function GetString1812() As String
            Return If(eir(1812), eis(1812, 18756, 3))
        End Function
        Public Shared Function GetString1813() As String
            Return If(eir(1813), eis(1813, 18759, 2))
        End Function
        ''' <summary>
        ''' Texts 1814 and 1815 take single steps, from 18761 to 18762 to 18763.
        ''' </summary>
        Public Shared Function GetString1814() As String
            Return If(eir(1814), eis(1814, 18761, 1))
        End Function
        Public Shared Function GetString1815() As String
            Return If(eir(1815), eis(1815, 18762, 1))
        End Function
        ''' <summary>
        ''' Texts 1816 to 1818 pass 2 each from 18763, giving 18765, 18767 and 18769.
        ''' </summary>
        Public Shared Function GetString1816() As String
            Return If(eir(1816), eis(1816, 18763, 2))
        End Function
        Public Shared Function GetString1817() As String
            Return If(eir(1817), eis(1817, 18765, 2))
        End Function
        Public Shared Function GetString1818() As String
            Return If(eir(1818), eis(1818, 18767, 2))
        End Function
        ''' <summary>
        ''' Text 1819 passes 3 from 18769, giving 18772.
        ''' </summary>
        Public Shared Function GetString1819() As String
            Return If(eir(1819), eis(1819, 18769, 3))
        End Function
        ''' <summary>
        ''' Texts 1820 to 1822 again pass 2 each, ending at 18778 for 1823.
        ''' </summary>
        Public Shared Function GetString1820() As String
            Return If(eir(1820), eis(1820, 18772, 2))
        End Function
        Public Shared Function GetString1821() As String
            Return If(eir(1821), eis(1821, 18774, 2))
        End Function
        Public Shared Function GetString1822() As String
            Return If(eir(1822), eis(1822, 18776, 2))
        End Function
        Public Shared Function GetString1823() As String
            Return If(eir(1823), eis(1823, 18778, 1))
        End Function
        Public Shared Function GetString1824() As String
            Return If(eir(1824), eis(1824, 18779, 1))
        End Function
        ''' <summary>
        ''' Text 1825 passes 3: 18780 + 3 = 18783.
        ''' </summary>
        Public Shared Function GetString1825() As String
            Return If(eir(1825), eis(1825, 18780, 3))
        End Function
        Public Shared Function GetString1826() As String
            Return If(eir(1826), eis(1826, 18783, 1))
        End Function
        Public Shared Function GetString1827() As String
            Return If(eir(1827), eis(1827, 18784, 1))
        End Function
        ''' <summary>
        ''' Text 1828 passes 3 from 18785, so 1829 starts at 18788 and then passes 2, leaving 18790
        ''' for 1830.
        ''' </summary>
        Public Shared Function GetString1828() As String
            Return If(eir(1828), eis(1828, 18785, 3))
        End Function
        Public Shared Function GetString1829() As String
            Return If(eir(1829), eis(1829, 18788, 2))
        End Function
        Public Shared Function GetString1830() As String
            Return If(eir(1830), eis(1830, 18790, 1))
        End Function
        Public Shared Function GetString1831() As String
            Return If(eir(1831), eis(1831, 18791, 1))
        End Function
        ''' <summary>
        ''' Text 1832 passes 3 and 1833 passes 1, so the values run 18792, 18795, 18796.
        ''' </summary>
        Public Shared Function GetString1832() As String
            Return If(eir(1832), eis(1832, 18792, 3))
        End Function
        Public Shared Function GetString1833() As String
            Return If(eir(1833), eis(1833, 18795, 1))
        End Function
        ''' <summary>
        ''' Text 1834 passes 3 from 18796, so 1835 begins at 18799.
        ''' </summary>
        Public Shared Function GetString1834() As String
            Return If(eir(1834), eis(1834, 18796, 3))
        End Function
        Public Shared Function GetString1835() As String
            Return If(eir(1835), eis(1835, 18799, 2))
        End Function
        ''' <summary>
        ''' Texts 1835 and 1836 pass 2 each: 18799, 18801, then 18803 for 1837.
        ''' </summary>
        Public Shared Function GetString1836() As String
            Return If(eir(1836), eis(1836, 18801, 2))
        End Function
        Public Shared Function GetString1837() As String
            Return If(eir(1837), eis(1837, 18803, 1))
        End Function
        Public Shared Function GetString1838() As String
            Return If(eir(1838), eis(1838, 18804, 1))
        End Function
        ''' <summary>
        ''' Text 1839: 18805 + 3 = 18808.
        ''' </summary>
        Public Shared Function GetString1839() As String
            Return If(eir(1839), eis(1839, 18805, 3))
        End Function
        ''' <summary>
        ''' Texts 1840 to 1843 each pass 2: 18808, 18810, 18812, 18814, and then 18816 for 1844.
        ''' </summary>
        Public Shared Function GetString1840() As String
            Return If(eir(1840), eis(1840, 18808, 2))
        End Function
        Public Shared Function GetString1841() As String
            Return If(eir(1841), eis(1841, 18810, 2))
        End Function
        Public Shared Function GetString1842() As String
            Return If(eir(1842), eis(1842, 18812, 2))
        End Function
        Public Shared Function GetString1843() As String
            Return If(eir(1843), eis(1843, 18814, 2))
        End Function
        Public Shared Function GetString1844() As String
            Return If(eir(1844), eis(1844, 18816, 1))
        End Function
        Public Shared Function GetString1845() As String
            Return If(eir(1845), eis(1845, 18817, 1))
        End Function
        ''' <summary>
        ''' Text 1846: 18818 + 3 = 18821.
        ''' </summary>
        Public Shared Function GetString1846() As String
            Return If(eir(1846), eis(1846, 18818, 3))
        End Function
        Public Shared Function GetString1847() As String
            Return If(eir(1847), eis(1847, 18821, 2))
        End Function
        Public Shared Function GetString1848() As String
            Return If(eir(1848), eis(1848, 18823, 1))
        End Function
        Public Shared Function GetString1849() As String
            Return If(eir(1849), eis(1849, 18824, 1))
        End Function
        ''' <summary>
        ''' Text 1850 passes 2 and 1851 passes 3: 18825, 18827, 18830.
        ''' </summary>
        Public Shared Function GetString1850() As String
            Return If(eir(1850), eis(1850, 18825, 2))
        End Function
        Public Shared Function GetString1851() As String
            Return If(eir(1851), eis(1851, 18827, 3))
        End Function
        Public Shared Function GetString1852() As String
            Return If(eir(1852), eis(1852, 18830, 2))
        End Function
        Public Shared Function GetString1853() As String
            Return If(eir(1853), eis(1853, 18832, 1))
        End Function
        Public Shared Function GetString1854() As String
            Return If(eir(1854), eis(1854, 18833, 1))
        End Function
        ''' <summary>
        ''' Text 1855: 18834 + 3 = 18837.
        ''' </summary>
        Public Shared Function GetString1855() As String
            Return If(eir(1855), eis(1855, 18834, 3))
        End Function
        Public Shared Function GetString1856() As String
            Return If(eir(1856), eis(1856, 18837, 1))
        End Function
        Public Shared Function GetString1857() As String
            Return If(eir(1857), eis(1857, 18838, 1))
        End Function
        ''' <summary>
        ''' Text 1858 passes 3 from 18839. After 1859's single step, 1860 passes 3 from 18843, which
        ''' puts 1861 at 18846.
        ''' </summary>
        Public Shared Function GetString1858() As String
            Return If(eir(1858), eis(1858, 18839, 3))
        End Function
        Public Shared Function GetString1859() As String
            Return If(eir(1859), eis(1859, 18842, 1))
        End Function
        Public Shared Function GetString1860() As String
            Return If(eir(1860), eis(1860, 18843, 3))
        End Function
        Public Shared Function GetString1861() As String
            Return If(eir(1861), eis(1861, 18846, 1))
        End Function
        Public Shared Function GetString1862() As String
            Return If(eir(1862), eis(1862, 18847, 1))
        End Function
        ''' <summary>
        ''' From 1863 to 1889 the third arguments repeat 3, 1, 2, so each group of three methods
        ''' moves the second argument by 6. For example, 1863 starts at 18848 and 1866 at 18854.
        ''' </summary>
        Public Shared Function GetString1863() As String
            Return If(eir(1863), eis(1863, 18848, 3))
        End Function
        Public Shared Function GetString1864() As String
            Return If(eir(1864), eis(1864, 18851, 1))
        End Function
        Public Shared Function GetString1865() As String
            Return If(eir(1865), eis(1865, 18852, 2))
        End Function
        ''' <summary>
        ''' Text 1866 begins the third group of the 3, 1, 2 run: 18854 + 3 = 18857, then 18858, then
        ''' 18860 for 1869.
        ''' </summary>
        Public Shared Function GetString1866() As String
            Return If(eir(1866), eis(1866, 18854, 3))
        End Function
        Public Shared Function GetString1867() As String
            Return If(eir(1867), eis(1867, 18857, 1))
        End Function
        Public Shared Function GetString1868() As String
            Return If(eir(1868), eis(1868, 18858, 2))
        End Function
        ''' <summary>
        ''' Text 1869 checks out: 18860 + 3 = 18863.
        ''' </summary>
        Public Shared Function GetString1869() As String
            Return If(eir(1869), eis(1869, 18860, 3))
        End Function
        Public Shared Function GetString1870() As String
            Return If(eir(1870), eis(1870, 18863, 1))
        End Function
        Public Shared Function GetString1871() As String
            Return If(eir(1871), eis(1871, 18864, 2))
        End Function
        ''' <summary>
        ''' Nine full groups of 3, 1, 2 from 1863 add 54, so 1890 sits at 18848 + 54 = 18902. Text
        ''' 1872 at 18866 is one step on that path.
        ''' </summary>
        Public Shared Function GetString1872() As String
            Return If(eir(1872), eis(1872, 18866, 3))
        End Function
        Public Shared Function GetString1873() As String
            Return If(eir(1873), eis(1873, 18869, 1))
        End Function
        Public Shared Function GetString1874() As String
            Return If(eir(1874), eis(1874, 18870, 2))
        End Function
        Public Shared Function GetString1875() As String
            Return If(eir(1875), eis(1875, 18872, 3))
        End Function
        Public Shared Function GetString1876() As String
            Return If(eir(1876), eis(1876, 18875, 1))
        End Function
        Public Shared Function GetString1877() As String
            Return If(eir(1877), eis(1877, 18876, 2))
        End Function
        ''' <summary>
        ''' Text 1878: 18878 + 3 = 18881, and the repeating pattern still holds.
        ''' </summary>
        Public Shared Function GetString1878() As String
            Return If(eir(1878), eis(1878, 18878, 3))
        End Function
        Public Shared Function GetString1879() As String
            Return If(eir(1879), eis(1879, 18881, 1))
        End Function
        Public Shared Function GetString1880() As String
            Return If(eir(1880), eis(1880, 18882, 2))
        End Function
        Public Shared Function GetString1881() As String
            Return If(eir(1881), eis(1881, 18884, 3))
        End Function
        Public Shared Function GetString1882() As String
            Return If(eir(1882), eis(1882, 18887, 1))
        End Function
        Public Shared Function GetString1883() As String
            Return If(eir(1883), eis(1883, 18888, 2))
        End Function
        ''' <summary>
        ''' Text 1884 passes 3 from 18890, so 1885 starts at 18893.
        ''' </summary>
        Public Shared Function GetString1884() As String
            Return If(eir(1884), eis(1884, 18890, 3))
        End Function
        Public Shared Function GetString1885() As String
            Return If(eir(1885), eis(1885, 18893, 1))
        End Function
        Public Shared Function GetString1886() As String
            Return If(eir(1886), eis(1886, 18894, 2))
        End Function
        Public Shared Function GetString1887() As String
            Return If(eir(1887), eis(1887, 18896, 3))
        End Function
        Public Shared Function GetString1888() As String
            Return If(eir(1888), eis(1888, 18899, 1))
        End Function
        Public Shared Function GetString1889() As String
            Return If(eir(1889), eis(1889, 18900, 2))
        End Function
        ''' <summary>
        ''' Text 1890 passes 3 from 18902 and closes the 3, 1, 2 run. Text 1891 then passes 2
        ''' instead of 1.
        ''' </summary>
        Public Shared Function GetString1890() As String
            Return If(eir(1890), eis(1890, 18902, 3))
        End Function
        ''' <summary>
        ''' Texts 1891 and 1892 take 2 and 3: 18905, 18907, 18910.
        ''' </summary>
        Public Shared Function GetString1891() As String
            Return If(eir(1891), eis(1891, 18905, 2))
        End Function
        Public Shared Function GetString1892() As String
            Return If(eir(1892), eis(1892, 18907, 3))
        End Function
        Public Shared Function GetString1893() As String
            ' First third argument of 4 in the file. The next second argument is 18910 + 4 =
            ' 18914.
            Return If(eir(1893), eis(1893, 18910, 4))
        End Function
        ''' <summary>
        ''' From 1894 the third arguments repeat 2, 3, 4, so each group of three methods advances by
        ''' 9. Here 18914 for 1894 becomes 18923 for 1897.
        ''' </summary>
        Public Shared Function GetString1894() As String
            Return If(eir(1894), eis(1894, 18914, 2))
        End Function
        Public Shared Function GetString1895() As String
            Return If(eir(1895), eis(1895, 18916, 3))
        End Function
        ''' <summary>
        ''' Text 1896: 18919 + 4 = 18923.
        ''' </summary>
        Public Shared Function GetString1896() As String
            Return If(eir(1896), eis(1896, 18919, 4))
        End Function
        Public Shared Function GetString1897() As String
            Return If(eir(1897), eis(1897, 18923, 2))
        End Function
        Public Shared Function GetString1898() As String
            Return If(eir(1898), eis(1898, 18925, 3))
        End Function
        Public Shared Function GetString1899() As String
            Return If(eir(1899), eis(1899, 18928, 4))
        End Function
        ''' <summary>
        ''' Text 1900 opens a group at 18932, and 18932 + 9 = 18941 for 1903.
        ''' </summary>
        Public Shared Function GetString1900() As String
            Return If(eir(1900), eis(1900, 18932, 2))
        End Function
        Public Shared Function GetString1901() As String
            Return If(eir(1901), eis(1901, 18934, 3))
        End Function
        Public Shared Function GetString1902() As String
            Return If(eir(1902), eis(1902, 18937, 4))
        End Function
        Public Shared Function GetString1903() As String
            Return If(eir(1903), eis(1903, 18941, 2))
        End Function
        Public Shared Function GetString1904() As String
            Return If(eir(1904), eis(1904, 18943, 3))
        End Function
        ''' <summary>
        ''' Text 1905 passes 4 from 18946, leaving 18950 for 1906.
        ''' </summary>
        Public Shared Function GetString1905() As String
            Return If(eir(1905), eis(1905, 18946, 4))
        End Function
        Public Shared Function GetString1906() As String
            Return If(eir(1906), eis(1906, 18950, 2))
        End Function
        Public Shared Function GetString1907() As String
            Return If(eir(1907), eis(1907, 18952, 3))
        End Function
        Public Shared Function GetString1908() As String
            Return If(eir(1908), eis(1908, 18955, 4))
        End Function
        ''' <summary>
        ''' Text 1909 sits at 18959 and 1912 at 18968, nine further on.
        ''' </summary>
        Public Shared Function GetString1909() As String
            Return If(eir(1909), eis(1909, 18959, 2))
        End Function
        Public Shared Function GetString1910() As String
            Return If(eir(1910), eis(1910, 18961, 3))
        End Function
        Public Shared Function GetString1911() As String
            Return If(eir(1911), eis(1911, 18964, 4))
        End Function
        Public Shared Function GetString1912() As String
            Return If(eir(1912), eis(1912, 18968, 2))
        End Function
        Public Shared Function GetString1913() As String
            Return If(eir(1913), eis(1913, 18970, 3))
        End Function
        Public Shared Function GetString1914() As String
            Return If(eir(1914), eis(1914, 18973, 4))
        End Function
        ''' <summary>
        ''' Text 1915 sits at 18977 and 1918 at 18986, keeping the step of 9 per group.
        ''' </summary>
        Public Shared Function GetString1915() As String
            Return If(eir(1915), eis(1915, 18977, 2))
        End Function
        Public Shared Function GetString1916() As String
            Return If(eir(1916), eis(1916, 18979, 3))
        End Function
        Public Shared Function GetString1917() As String
            Return If(eir(1917), eis(1917, 18982, 4))
        End Function
        Public Shared Function GetString1918() As String
            Return If(eir(1918), eis(1918, 18986, 2))
        End Function
        Public Shared Function GetString1919() As String
            Return If(eir(1919), eis(1919, 18988, 3))
        End Function
        ''' <summary>
        ''' Text 1920 passes 4 from 18991, so 1921 is at 18995.
        ''' </summary>
        Public Shared Function GetString1920() As String
            Return If(eir(1920), eis(1920, 18991, 4))
        End Function
        Public Shared Function GetString1921() As String
            Return If(eir(1921), eis(1921, 18995, 2))
        End Function
        Public Shared Function GetString1922() As String
            Return If(eir(1922), eis(1922, 18997, 3))
        End Function
        ''' <summary>
        ''' Text 1923 is the last method with 4 in the repeating run. It starts at 19000 and leaves
        ''' 19004 for 1924. From 1893 to here, 31 methods advance the second argument by 94, made up
        ''' of 4 plus ten groups of 9.
        ''' </summary>
        Public Shared Function GetString1923() As String
            Return If(eir(1923), eis(1923, 19000, 4))
        End Function
        Public Shared Function GetString1924() As String
            ' The cycle stops here. Texts 1924 to 1947 mostly take 1 or 2, so the second argument
            ' rises by one or two per method from 19004.
            Return If(eir(1924), eis(1924, 19004, 1))
        End Function
        ''' <summary>
        ''' Texts 1925 to 1927 pass 1: 19005, 19006, 19007.
        ''' </summary>
        Public Shared Function GetString1925() As String
            Return If(eir(1925), eis(1925, 19005, 1))
        End Function
        Public Shared Function GetString1926() As String
            Return If(eir(1926), eis(1926, 19006, 1))
        End Function
        Public Shared Function GetString1927() As String
            Return If(eir(1927), eis(1927, 19007, 1))
        End Function
        ''' <summary>
        ''' Texts 1928 and 1929 pass 2: 19008, 19010, then 19012 for 1930.
        ''' </summary>
        Public Shared Function GetString1928() As String
            Return If(eir(1928), eis(1928, 19008, 2))
        End Function
        Public Shared Function GetString1929() As String
            Return If(eir(1929), eis(1929, 19010, 2))
        End Function
        ''' <summary>
        ''' Six single steps from 1930 to 1935 move the second argument from 19012 to 19018.
        ''' </summary>
        Public Shared Function GetString1930() As String
            Return If(eir(1930), eis(1930, 19012, 1))
        End Function
        Public Shared Function GetString1931() As String
            Return If(eir(1931), eis(1931, 19013, 1))
        End Function
        Public Shared Function GetString1932() As String
            Return If(eir(1932), eis(1932, 19014, 1))
        End Function
        Public Shared Function GetString1933() As String
            Return If(eir(1933), eis(1933, 19015, 1))
        End Function
        Public Shared Function GetString1934() As String
            Return If(eir(1934), eis(1934, 19016, 1))
        End Function
        Public Shared Function GetString1935() As String
            Return If(eir(1935), eis(1935, 19017, 1))
        End Function
        ''' <summary>
        ''' Texts 1936 and 1937 pass 2 again: 19018, 19020, 19022.
        ''' </summary>
        Public Shared Function GetString1936() As String
            Return If(eir(1936), eis(1936, 19018, 2))
        End Function
        Public Shared Function GetString1937() As String
            Return If(eir(1937), eis(1937, 19020, 2))
        End Function
        ''' <summary>
        ''' Texts 1938 to 1942 step by 1 from 19022 to 19026, so 1943 starts at 19027.
        ''' </summary>
        Public Shared Function GetString1938() As String
            Return If(eir(1938), eis(1938, 19022, 1))
        End Function
        Public Shared Function GetString1939() As String
            Return If(eir(1939), eis(1939, 19023, 1))
        End Function
        Public Shared Function GetString1940() As String
            Return If(eir(1940), eis(1940, 19024, 1))
        End Function
        Public Shared Function GetString1941() As String
            Return If(eir(1941), eis(1941, 19025, 1))
        End Function
        Public Shared Function GetString1942() As String
            Return If(eir(1942), eis(1942, 19026, 1))
        End Function
        ''' <summary>
        ''' Texts 1943 and 1944 pass 2, reaching 19031 for 1945.
        ''' </summary>
        Public Shared Function GetString1943() As String
            Return If(eir(1943), eis(1943, 19027, 2))
        End Function
        Public Shared Function GetString1944() As String
            Return If(eir(1944), eis(1944, 19029, 2))
        End Function
        Public Shared Function GetString1945() As String
            Return If(eir(1945), eis(1945, 19031, 1))
        End Function
        Public Shared Function GetString1946() As String
            Return If(eir(1946), eis(1946, 19032, 1))
        End Function
        ''' <summary>
        ''' Text 1947 passes 1 from 19033 and leaves 19034 for 1948. The 24 methods from 1924
        ''' advance the second argument by 30, with six 2s and eighteen 1s.
        ''' </summary>
        Public Shared Function GetString1947() As String
            Return If(eir(1947), eis(1947, 19033, 1))
        End Function
        Public Shared Function GetString1948() As String
            ' From here on, third arguments are larger and vary from method to method. The sum
            ' rule still holds: 19034 + 9 = 19043 for text 1949.
            Return If(eir(1948), eis(1948, 19034, 9))
        End Function
        Public Shared Function GetString1949() As String
            Return If(eir(1949), eis(1949, 19043, 9))
        End Function
        ''' <summary>
        ''' Text 1950 passes 9 from 19052, the third 9 in a row, so 1951 starts at 19061.
        ''' </summary>
        Public Shared Function GetString1950() As String
            Return If(eir(1950), eis(1950, 19052, 9))
        End Function
        Public Shared Function GetString1951() As String
            ' Largest third argument so far, 86. The next method starts at 19061 + 86 = 19147.
            Return If(eir(1951), eis(1951, 19061, 86))
        End Function
        ''' <summary>
        ''' Text 1952 passes 68 from 19147, leaving 19215 for 1953.
        ''' </summary>
        Public Shared Function GetString1952() As String
            Return If(eir(1952), eis(1952, 19147, 68))
        End Function
        Public Shared Function GetString1953() As String
            Return If(eir(1953), eis(1953, 19215, 30))
        End Function
        ''' <summary>
        ''' Texts 1951 to 1955 pass 86, 68, 30, 69 and 35, which add up to 288. That is why 1956
        ''' sits at 19061 + 288 = 19349.
        ''' </summary>
        Public Shared Function GetString1954() As String
            Return If(eir(1954), eis(1954, 19245, 69))
        End Function
        Public Shared Function GetString1955() As String
            Return If(eir(1955), eis(1955, 19314, 35))
        End Function
        ''' <summary>
        ''' Texts 1956 to 1958 pass 11, 9 and 8, giving 19349, 19360, 19369 and then 19377.
        ''' </summary>
        Public Shared Function GetString1956() As String
            Return If(eir(1956), eis(1956, 19349, 11))
        End Function
        Public Shared Function GetString1957() As String
            Return If(eir(1957), eis(1957, 19360, 9))
        End Function
        Public Shared Function GetString1958() As String
            Return If(eir(1958), eis(1958, 19369, 8))
        End Function
        ''' <summary>
        ''' Texts 1959 to 1961 each pass 2, so 19377, 19379, 19381, and then 19383 for 1962.
        ''' </summary>
        Public Shared Function GetString1959() As String
            Return If(eir(1959), eis(1959, 19377, 2))
        End Function
        Public Shared Function GetString1960() As String
            Return If(eir(1960), eis(1960, 19379, 2))
        End Function
        Public Shared Function GetString1961() As String
            Return If(eir(1961), eis(1961, 19381, 2))
        End Function
        ''' <summary>
        ''' Text 1962 passes 21: 19383 + 21 = 19404.
        ''' </summary>
        Public Shared Function GetString1962() As String
            Return If(eir(1962), eis(1962, 19383, 21))
        End Function
        Public Shared Function GetString1963() As String
            Return If(eir(1963), eis(1963, 19404, 10))
        End Function
        Public Shared Function GetString1964() As String
            Return If(eir(1964), eis(1964, 19414, 13))
        End Function
        Public Shared Function GetString1965() As String
            Return If(eir(1965), eis(1965, 19427, 7))
        End Function
        ''' <summary>
        ''' Text 1966: 19434 + 30 = 19464.
        ''' </summary>
        Public Shared Function GetString1966() As String
            Return If(eir(1966), eis(1966, 19434, 30))
        End Function
        Public Shared Function GetString1967() As String
            Return If(eir(1967), eis(1967, 19464, 8))
        End Function
        Public Shared Function GetString1968() As String
            Return If(eir(1968), eis(1968, 19472, 9))
        End Function
        ''' <summary>
        ''' Text 1969 passes 51 from 19481, leaving 19532 for 1970.
        ''' </summary>
        Public Shared Function GetString1969() As String
            Return If(eir(1969), eis(1969, 19481, 51))
        End Function
        Public Shared Function GetString1970() As String
            Return If(eir(1970), eis(1970, 19532, 7))
        End Function
        Public Shared Function GetString1971() As String
            Return If(eir(1971), eis(1971, 19539, 12))
        End Function
        Public Shared Function GetString1972() As String
            Return If(eir(1972), eis(1972, 19551, 10))
        End Function
        Public Shared Function GetString1973() As String
            Return If(eir(1973), eis(1973, 19561, 5))
        End Function
        ''' <summary>
        ''' Text 1974 passes 76 from 19566, so 1975 starts at 19642.
        ''' </summary>
        Public Shared Function GetString1974() As String
            Return If(eir(1974), eis(1974, 19566, 76))
        End Function
        Public Shared Function GetString1975() As String
            Return If(eir(1975), eis(1975, 19642, 18))
        End Function
        ''' <summary>
        ''' Text 1976: 19660 + 72 = 19732.
        ''' </summary>
        Public Shared Function GetString1976() As String
            Return If(eir(1976), eis(1976, 19660, 72))
        End Function
        Public Shared Function GetString1977() As String
            Return If(eir(1977), eis(1977, 19732, 20))
        End Function
        ''' <summary>
        ''' Text 1978 passes 19 from 19752, giving the 19771 that 1979 uses.
        ''' </summary>
        Public Shared Function GetString1978() As String
            Return If(eir(1978), eis(1978, 19752, 19))
        End Function
        Public Shared Function GetString1979() As String
            ' Largest third argument in the file, 213. Text 1980 therefore starts at 19771 + 213 =
            ' 19984, not just past 19771.
            Return If(eir(1979), eis(1979, 19771, 213))
        End Function
        Public Shared Function GetString1980() As String
            Return If(eir(1980), eis(1980, 19984, 14))
        End Function
        ''' <summary>
        ''' Text 1981: 19998 + 19 = 20017.
        ''' </summary>
        Public Shared Function GetString1981() As String
            Return If(eir(1981), eis(1981, 19998, 19))
        End Function
        Public Shared Function GetString1982() As String
            Return If(eir(1982), eis(1982, 20017, 7))
        End Function
        Public Shared Function GetString1983() As String
            Return If(eir(1983), eis(1983, 20024, 9))
        End Function
        Public Shared Function GetString1984() As String
            Return If(eir(1984), eis(1984, 20033, 11))
        End Function
        Public Shared Function GetString1985() As String
            Return If(eir(1985), eis(1985, 20044, 9))
        End Function
        Public Shared Function GetString1986() As String
            Return If(eir(1986), eis(1986, 20053, 9))
        End Function
        ''' <summary>
        ''' Text 1987 passes 11 from 20062, so 1988 begins at 20073.
        ''' </summary>
        Public Shared Function GetString1987() As String
            Return If(eir(1987), eis(1987, 20062, 11))
        End Function
        Public Shared Function GetString1988() As String
            Return If(eir(1988), eis(1988, 20073, 16))
        End Function
        ''' <summary>
        ''' Text 1989 passes 27 from 20089, so 1990 begins at 20116.
        ''' </summary>
        Public Shared Function GetString1989() As String
            Return If(eir(1989), eis(1989, 20089, 27))
        End Function
        Public Shared Function GetString1990() As String
            Return If(eir(1990), eis(1990, 20116, 15))
        End Function
        Public Shared Function GetString1991() As String
            Return If(eir(1991), eis(1991, 20131, 12))
        End Function
        Public Shared Function GetString1992() As String
            Return If(eir(1992), eis(1992, 20143, 21))
        End Function
        Public Shared Function GetString1993() As String
            Return If(eir(1993), eis(1993, 20164, 16))
        End Function
        ''' <summary>
        ''' Texts 1994 and 1995 both pass 4: 20180, 20184, 20188.
        ''' </summary>
        Public Shared Function GetString1994() As String
            Return If(eir(1994), eis(1994, 20180, 4))
        End Function
        Public Shared Function GetString1995() As String
            Return If(eir(1995), eis(1995, 20184, 4))
        End Function
        Public Shared Function GetString1996() As String
            Return If(eir(1996), eis(1996, 20188, 11))
        End Function
        ''' <summary>
        ''' Texts 1997 to 1999 pass 51, 34 and 46, a total of 131. This takes the second argument
        ''' from 20199 to 20330 for 2000.
        ''' </summary>
        Public Shared Function GetString1997() As String
            Return If(eir(1997), eis(1997, 20199, 51))
        End Function
        Public Shared Function GetString1998() As String
            Return If(eir(1998), eis(1998, 20250, 34))
        End Function
        Public Shared Function GetString1999() As String
            Return If(eir(1999), eis(1999, 20284, 46))
        End Function
        ''' <summary>
        ''' Text 2000 passes 19 from 20330, giving 20349.
        ''' </summary>
        Public Shared Function GetString2000() As String
            Return If(eir(2000), eis(2000, 20330, 19))
        End Function
        Public Shared Function GetString2001() As String
            Return If(eir(2001), eis(2001, 20349, 8))
        End Function
        Public Shared Function GetString2002() As String
            Return If(eir(2002), eis(2002, 20357, 4))
        End Function
        Public Shared Function GetString2003() As String
            Return If(eir(2003), eis(2003, 20361, 6))
        End Function
        Public Shared Function GetString2004() As String
            Return If(eir(2004), eis(2004, 20367, 8))
        End Function
        Public Shared Function GetString2005() As String
            Return If(eir(2005), eis(2005, 20375, 9))
        End Function
        Public Shared Function GetString2006() As String
            Return If(eir(2006), eis(2006, 20384, 7))
        End Function
        Public Shared Function GetString2007() As String
            Return If(eir(2007), eis(2007, 20391, 5))
        End Function
        Public Shared Function GetString2008() As String
            Return If(eir(2008), eis(2008, 20396, 7))
        End Function
        Public Shared Function GetString2009() As String
            Return If(eir(2009), eis(2009, 20403, 7))
        End Function
        ''' <summary>
        ''' Text 2010: 20410 + 4 = 20414.
        ''' </summary>
        Public Shared Function GetString2010() As String
            Return If(eir(2010), eis(2010, 20410, 4))
        End Function
        Public Shared Function GetString2011() As String
            Return If(eir(2011), eis(2011, 20414, 5))
        End Function
        Public Shared Function GetString2012() As String
            Return If(eir(2012), eis(2012, 20419, 6))
        End Function
        Public Shared Function GetString2013() As String
            Return If(eir(2013), eis(2013, 20425, 6))
        End Function
        Public Shared Function GetString2014() As String
            Return If(eir(2014), eis(2014, 20431, 9))
        End Function
        Public Shared Function GetString2015() As String
            Return If(eir(2015), eis(2015, 20440, 4))
        End Function
        Public Shared Function GetString2016() As String
            Return If(eir(2016), eis(2016, 20444, 5))
        End Function
        ''' <summary>
        ''' Texts 2017 and 2018 pass 2: 20449, 20451, 20453.
        ''' </summary>
        Public Shared Function GetString2017() As String
            Return If(eir(2017), eis(2017, 20449, 2))
        End Function
        Public Shared Function GetString2018() As String
            Return If(eir(2018), eis(2018, 20451, 2))
        End Function
        Public Shared Function GetString2019() As String
            Return If(eir(2019), eis(2019, 20453, 3))
        End Function
        ''' <summary>
        ''' Text 2020 passes 13 from 20456, so 2021 starts at 20469.
        ''' </summary>
        Public Shared Function GetString2020() As String
            Return If(eir(2020), eis(2020, 20456, 13))
        End Function
        ''' <summary>
        ''' Texts 2021 to 2023 pass 66, 28 and 77, a total of 171, so 20469 + 171 = 20640 for 2024.
        ''' </summary>
        Public Shared Function GetString2021() As String
            Return If(eir(2021), eis(2021, 20469, 66))
        End Function
        Public Shared Function GetString2022() As String
            Return If(eir(2022), eis(2022, 20535, 28))
        End Function
        Public Shared Function GetString2023() As String
            Return If(eir(2023), eis(2023, 20563, 77))
        End Function
        Public Shared Function GetString2024() As String
            Return If(eir(2024), eis(2024, 20640, 6))
        End Function
        Public Shared Function GetString2025() As String
            Return If(eir(2025), eis(2025, 20646, 9))
        End Function
        Public Shared Function GetString2026() As String
            Return If(eir(2026), eis(2026, 20655, 4))
        End Function
        ''' <summary>
        ''' Text 2027: 20659 + 23 = 20682.
        ''' </summary>
        Public Shared Function GetString2027() As String
            Return If(eir(2027), eis(2027, 20659, 23))
        End Function
        Public Shared Function GetString2028() As String
            Return If(eir(2028), eis(2028, 20682, 7))
        End Function
        ''' <summary>
        ''' Text 2029 passes 36 from 20689, leaving 20725.
        ''' </summary>
        Public Shared Function GetString2029() As String
            Return If(eir(2029), eis(2029, 20689, 36))
        End Function
        Public Shared Function GetString2030() As String
            Return If(eir(2030), eis(2030, 20725, 16))
        End Function
        Public Shared Function GetString2031() As String
            Return If(eir(2031), eis(2031, 20741, 10))
        End Function
        Public Shared Function GetString2032() As String
            Return If(eir(2032), eis(2032, 20751, 7))
        End Function
        ''' <summary>
        ''' Texts 2033 and 2034 pass 47 and 56: 20758, 20805, 20861.
        ''' </summary>
        Public Shared Function GetString2033() As String
            Return If(eir(2033), eis(2033, 20758, 47))
        End Function
        Public Shared Function GetString2034() As String
            Return If(eir(2034), eis(2034, 20805, 56))
        End Function
        Public Shared Function GetString2035() As String
            Return If(eir(2035), eis(2035, 20861, 25))
        End Function
        Public Shared Function GetString2036() As String
            Return If(eir(2036), eis(2036, 20886, 7))
        End Function
        Public Shared Function GetString2037() As String
            Return If(eir(2037), eis(2037, 20893, 5))
        End Function
        Public Shared Function GetString2038() As String
            Return If(eir(2038), eis(2038, 20898, 4))
        End Function
        ''' <summary>
        ''' Text 2039: 20902 + 45 = 20947.
        ''' </summary>
        Public Shared Function GetString2039() As String
            Return If(eir(2039), eis(2039, 20902, 45))
        End Function
        Public Shared Function GetString2040() As String
            Return If(eir(2040), eis(2040, 20947, 9))
        End Function
        Public Shared Function GetString2041() As String
            Return If(eir(2041), eis(2041, 20956, 3))
        End Function
        Public Shared Function GetString2042() As String
            Return If(eir(2042), eis(2042, 20959, 7))
        End Function
        Public Shared Function GetString2043() As String
            Return If(eir(2043), eis(2043, 20966, 8))
        End Function
        ''' <summary>
        ''' Text 2044 passes 35 from 20974, so 2045 is at 21009.
        ''' </summary>
        Public Shared Function GetString2044() As String
            Return If(eir(2044), eis(2044, 20974, 35))
        End Function
        Public Shared Function GetString2045() As String
            Return If(eir(2045), eis(2045, 21009, 17))
        End Function
        Public Shared Function GetString2046() As String
            Return If(eir(2046), eis(2046, 21026, 2))
        End Function
        Public Shared Function GetString2047() As String
            Return If(eir(2047), eis(2047, 21028, 5))
        End Function
        Public Shared Function GetString2048() As String
            Return If(eir(2048), eis(2048, 21033, 3))
        End Function
        ''' <summary>
        ''' Texts 2049 and 2050 pass 2: 21036, 21038, 21040.
        ''' </summary>
        Public Shared Function GetString2049() As String
            Return If(eir(2049), eis(2049, 21036, 2))
        End Function
        Public Shared Function GetString2050() As String
            Return If(eir(2050), eis(2050, 21038, 2))
        End Function
        ''' <summary>
        ''' Text 2051: 21040 + 27 = 21067.
        ''' </summary>
        Public Shared Function GetString2051() As String
            Return If(eir(2051), eis(2051, 21040, 27))
        End Function
        Public Shared Function GetString2052() As String
            Return If(eir(2052), eis(2052, 21067, 4))
        End Function
        Public Shared Function GetString2053() As String
            Return If(eir(2053), eis(2053, 21071, 12))
        End Function
        Public Shared Function GetString2054() As String
            Return If(eir(2054), eis(2054, 21083, 3))
        End Function
        Public Shared Function GetString2055() As String
            Return If(eir(2055), eis(2055, 21086, 10))
        End Function
        ''' <summary>
        ''' Texts 2056 to 2058 pass 2 each: 21096, 21098, 21100, 21102.
        ''' </summary>
        Public Shared Function GetString2056() As String
            Return If(eir(2056), eis(2056, 21096, 2))
        End Function
        Public Shared Function GetString2057() As String
            Return If(eir(2057), eis(2057, 21098, 2))
        End Function
        Public Shared Function GetString2058() As String
            Return If(eir(2058), eis(2058, 21100, 2))
        End Function
        Public Shared Function GetString2059() As String
            Return If(eir(2059), eis(2059, 21102, 3))
        End Function
        ''' <summary>
        ''' Texts 2060 and 2061 pass 38 and 34: 21105, 21143, 21177.
        ''' </summary>
        Public Shared Function GetString2060() As String
            Return If(eir(2060), eis(2060, 21105, 38))
        End Function
        Public Shared Function GetString2061() As String
            Return If(eir(2061), eis(2061, 21143, 34))
        End Function
        Public Shared Function GetString2062() As String
            Return If(eir(2062), eis(2062, 21177, 3))
        End Function
        ''' <summary>
        ''' Text 2063 passes 39 from 21180, which gives the 21219 that 2064 passes.
        ''' </summary>
        Public Shared Function GetString2063() As String
            Return If(eir(2063), eis(2063, 21180, 39))
        End Function
        Public Shared Function GetString2064() As String
            ' Third argument 109 is the second largest in the file. Text 2065 starts at 21219 +
            ' 109 = 21328.
            Return If(eir(2064), eis(2064, 21219, 109))
        End Function
        Public Shared Function GetString2065() As String
            Return If(eir(2065), eis(2065, 21328, 15))
        End Function
        ''' <summary>
        ''' After 2064's 109, text 2065 at 21328 passes 15, which puts 2066 at 21343.
        ''' </summary>
        Public Shared Function GetString2066() As String
            Return If(eir(2066), eis(2066, 21343, 7))
        End Function
        Public Shared Function GetString2067() As String
            Return If(eir(2067), eis(2067, 21350, 3))
        End Function
        Public Shared Function GetString2068() As String
            Return If(eir(2068), eis(2068, 21353, 3))
        End Function
        ''' <summary>
        ''' Text 2069: 21356 + 44 = 21400.
        ''' </summary>
        Public Shared Function GetString2069() As String
            Return If(eir(2069), eis(2069, 21356, 44))
        End Function
        Public Shared Function GetString2070() As String
            Return If(eir(2070), eis(2070, 21400, 5))
        End Function
        Public Shared Function GetString2071() As String
            Return If(eir(2071), eis(2071, 21405, 12))
        End Function
        Public Shared Function GetString2072() As String
            Return If(eir(2072), eis(2072, 21417, 4))
        End Function
        Public Shared Function GetString2073() As String
            Return If(eir(2073), eis(2073, 21421, 7))
        End Function
        Public Shared Function GetString2074() As String
            Return If(eir(2074), eis(2074, 21428, 6))
        End Function
        Public Shared Function GetString2075() As String
            Return If(eir(2075), eis(2075, 21434, 5))
        End Function
        Public Shared Function GetString2076() As String
            Return If(eir(2076), eis(2076, 21439, 10))
        End Function
        ''' <summary>
        ''' Text 2077 passes 8 from 21449, so 2078 starts at 21457.
        ''' </summary>
        Public Shared Function GetString2077() As String
            Return If(eir(2077), eis(2077, 21449, 8))
        End Function
        Public Shared Function GetString2078() As String
            Return If(eir(2078), eis(2078, 21457, 14))
        End Function
        Public Shared Function GetString2079() As String
            Return If(eir(2079), eis(2079, 21471, 12))
        End Function
        Public Shared Function GetString2080() As String
            Return If(eir(2080), eis(2080, 21483, 5))
        End Function
        Public Shared Function GetString2081() As String
            Return If(eir(2081), eis(2081, 21488, 10))
        End Function
        Public Shared Function GetString2082() As String
            Return If(eir(2082), eis(2082, 21498, 13))
        End Function
        ''' <summary>
        ''' Text 2083 passes 11: 21511 + 11 = 21522.
        ''' </summary>
        Public Shared Function GetString2083() As String
            Return If(eir(2083), eis(2083, 21511, 11))
        End Function
        Public Shared Function GetString2084() As String
            Return If(eir(2084), eis(2084, 21522, 10))
        End Function
        Public Shared Function GetString2085() As String
            Return If(eir(2085), eis(2085, 21532, 9))
        End Function
        ''' <summary>
        ''' Texts 2085 and 2086 pass 9 each: 21532, 21541, 21550.
        ''' </summary>
        Public Shared Function GetString2086() As String
            Return If(eir(2086), eis(2086, 21541, 9))
        End Function
        Public Shared Function GetString2087() As String
            Return If(eir(2087), eis(2087, 21550, 8))
        End Function
        Public Shared Function GetString2088() As String
            Return If(eir(2088), eis(2088, 21558, 6))
        End Function
        Public Shared Function GetString2089() As String
            Return If(eir(2089), eis(2089, 21564, 8))
        End Function
        Public Shared Function GetString2090() As String
            Return If(eir(2090), eis(2090, 21572, 7))
        End Function
        Public Shared Function GetString2091() As String
            Return If(eir(2091), eis(2091, 21579, 13))
        End Function
        Public Shared Function GetString2092() As String
            Return If(eir(2092), eis(2092, 21592, 11))
        End Function
        ''' <summary>
        ''' Text 2093 passes 23 from 21603, leaving 21626 for 2094.
        ''' </summary>
        Public Shared Function GetString2093() As String
            Return If(eir(2093), eis(2093, 21603, 23))
        End Function
        Public Shared Function GetString2094() As String
            Return If(eir(2094), eis(2094, 21626, 2))
        End Function
        ''' <summary>
        ''' Texts 2094 and 2095 pass 2: 21626, 21628, 21630.
        ''' </summary>
        Public Shared Function GetString2095() As String
            Return If(eir(2095), eis(2095, 21628, 2))
        End Function
        Public Shared Function GetString2096() As String
            Return If(eir(2096), eis(2096, 21630, 17))
        End Function
        ''' <summary>
        ''' Texts 2097 and 2098 pass 37 and 48: 21647, 21684, 21732.
        ''' </summary>
        Public Shared Function GetString2097() As String
            Return If(eir(2097), eis(2097, 21647, 37))
        End Function
        Public Shared Function GetString2098() As String
            Return If(eir(2098), eis(2098, 21684, 48))
        End Function
        Public Shared Function GetString2099() As String
            Return If(eir(2099), eis(2099, 21732, 8))
        End Function
        Public Shared Function GetString2100() As String
            Return If(eir(2100), eis(2100, 21740, 2))
        End Function
        Public Shared Function GetString2101() As String
            Return If(eir(2101), eis(2101, 21742, 12))
        End Function
        Public Shared Function GetString2102() As String
            Return If(eir(2102), eis(2102, 21754, 18))
        End Function
        Public Shared Function GetString2103() As String
            Return If(eir(2103), eis(2103, 21772, 8))
        End Function
        Public Shared Function GetString2104() As String
            Return If(eir(2104), eis(2104, 21780, 6))
        End Function
        Public Shared Function GetString2105() As String
            Return If(eir(2105), eis(2105, 21786, 20))
        End Function
        ''' <summary>
        ''' Text 2106: 21806 + 6 = 21812.
        ''' </summary>
        Public Shared Function GetString2106() As String
            Return If(eir(2106), eis(2106, 21806, 6))
        End Function
        ''' <summary>
        ''' Texts 2107 to 2110 pass 31, 25, 26 and 32, together 114, so 21812 + 114 = 21926 for
        ''' 2111.
        ''' </summary>
        Public Shared Function GetString2107() As String
            Return If(eir(2107), eis(2107, 21812, 31))
        End Function
        Public Shared Function GetString2108() As String
            Return If(eir(2108), eis(2108, 21843, 25))
        End Function
        Public Shared Function GetString2109() As String
            Return If(eir(2109), eis(2109, 21868, 26))
        End Function
        Public Shared Function GetString2110() As String
            Return If(eir(2110), eis(2110, 21894, 32))
        End Function
        Public Shared Function GetString2111() As String
            Return If(eir(2111), eis(2111, 21926, 17))
        End Function
        Public Shared Function GetString2112() As String
            Return If(eir(2112), eis(2112, 21943, 7))
        End Function
        Public Shared Function GetString2113() As String
            Return If(eir(2113), eis(2113, 21950, 4))
        End Function
        Public Shared Function GetString2114() As String
            Return If(eir(2114), eis(2114, 21954, 21))
        End Function
        Public Shared Function GetString2115() As String
            Return If(eir(2115), eis(2115, 21975, 11))
        End Function
        Public Shared Function GetString2116() As String
            Return If(eir(2116), eis(2116, 21986, 10))
        End Function
        ''' <summary>
        ''' Text 2117: 21996 + 18 = 22014.
        ''' </summary>
        Public Shared Function GetString2117() As String
            Return If(eir(2117), eis(2117, 21996, 18))
        End Function
        Public Shared Function GetString2118() As String
            Return If(eir(2118), eis(2118, 22014, 10))
        End Function
        Public Shared Function GetString2119() As String
            Return If(eir(2119), eis(2119, 22024, 21))
        End Function
        Public Shared Function GetString2120() As String
            Return If(eir(2120), eis(2120, 22045, 7))
        End Function
        Public Shared Function GetString2121() As String
            Return If(eir(2121), eis(2121, 22052, 6))
        End Function
        Public Shared Function GetString2122() As String
            Return If(eir(2122), eis(2122, 22058, 10))
        End Function
        ''' <summary>
        ''' Text 2123 passes 24 from 22068, so 2124 starts at 22092.
        ''' </summary>
        Public Shared Function GetString2123() As String
            Return If(eir(2123), eis(2123, 22068, 24))
        End Function
        Public Shared Function GetString2124() As String
            Return If(eir(2124), eis(2124, 22092, 7))
        End Function
        Public Shared Function GetString2125() As String
            Return If(eir(2125), eis(2125, 22099, 20))
        End Function
        Public Shared Function GetString2126() As String
            Return If(eir(2126), eis(2126, 22119, 24))
        End Function
        Public Shared Function GetString2127() As String
            Return If(eir(2127), eis(2127, 22143, 10))
        End Function
        ''' <summary>
        ''' Texts 2128 and 2129 pass 4: 22153, 22157, 22161.
        ''' </summary>
        Public Shared Function GetString2128() As String
            Return If(eir(2128), eis(2128, 22153, 4))
        End Function
        Public Shared Function GetString2129() As String
            Return If(eir(2129), eis(2129, 22157, 4))
        End Function
        Public Shared Function GetString2130() As String
            Return If(eir(2130), eis(2130, 22161, 10))
        End Function
        Public Shared Function GetString2131() As String
            Return If(eir(2131), eis(2131, 22171, 7))
        End Function
        Public Shared Function GetString2132() As String
            Return If(eir(2132), eis(2132, 22178, 11))
        End Function
        Public Shared Function GetString2133() As String
            Return If(eir(2133), eis(2133, 22189, 8))
        End Function
        Public Shared Function GetString2134() As String
            Return If(eir(2134), eis(2134, 22197, 8))
        End Function
        Public Shared Function GetString2135() As String
            Return If(eir(2135), eis(2135, 22205, 10))
        End Function
        Public Shared Function GetString2136() As String
            Return If(eir(2136), eis(2136, 22215, 6))
        End Function
        Public Shared Function GetString2137() As String
            Return If(eir(2137), eis(2137, 22221, 7))
        End Function
        Public Shared Function GetString2138() As String
            Return If(eir(2138), eis(2138, 22228, 6))
        End Function
        Public Shared Function GetString2139() As String
            Return If(eir(2139), eis(2139, 22234, 9))
        End Function
        ''' <summary>
        ''' Texts 2140 to 2146 pass small values, 3, 2, 5, 2, 2, 3 and 3, for a total of 20. This
        ''' runs from 22243 to 22263 for 2147.
        ''' </summary>
        Public Shared Function GetString2140() As String
            Return If(eir(2140), eis(2140, 22243, 3))
        End Function
        Public Shared Function GetString2141() As String
            Return If(eir(2141), eis(2141, 22246, 2))
        End Function
        Public Shared Function GetString2142() As String
            Return If(eir(2142), eis(2142, 22248, 5))
        End Function
        Public Shared Function GetString2143() As String
            Return If(eir(2143), eis(2143, 22253, 2))
        End Function
        Public Shared Function GetString2144() As String
            Return If(eir(2144), eis(2144, 22255, 2))
        End Function
        Public Shared Function GetString2145() As String
            Return If(eir(2145), eis(2145, 22257, 3))
        End Function
        Public Shared Function GetString2146() As String
            Return If(eir(2146), eis(2146, 22260, 3))
        End Function
        ''' <summary>
        ''' Text 2147: 22263 + 16 = 22279.
        ''' </summary>
        Public Shared Function GetString2147() As String
            Return If(eir(2147), eis(2147, 22263, 16))
        End Function
        Public Shared Function GetString2148() As String
            Return If(eir(2148), eis(2148, 22279, 7))
        End Function
        Public Shared Function GetString2149() As String
            Return If(eir(2149), eis(2149, 22286, 18))
        End Function
        Public Shared Function GetString2150() As String
            Return If(eir(2150), eis(2150, 22304, 4))
        End Function
        Public Shared Function GetString2151() As String
            Return If(eir(2151), eis(2151, 22308, 5))
        End Function
        ''' <summary>
        ''' Text 2152 passes 47 from 22313, leaving 22360.
        ''' </summary>
        Public Shared Function GetString2152() As String
            Return If(eir(2152), eis(2152, 22313, 47))
        End Function
        Public Shared Function GetString2153() As String
            Return If(eir(2153), eis(2153, 22360, 22))
        End Function
        Public Shared Function GetString2154() As String
            Return If(eir(2154), eis(2154, 22382, 21))
        End Function
        Public Shared Function GetString2155() As String
            Return If(eir(2155), eis(2155, 22403, 3))
        End Function
        ''' <summary>
        ''' Text 2156: 22406 + 55 = 22461.
        ''' </summary>
        Public Shared Function GetString2156() As String
            Return If(eir(2156), eis(2156, 22406, 55))
        End Function
        Public Shared Function GetString2157() As String
            Return If(eir(2157), eis(2157, 22461, 7))
        End Function
        Public Shared Function GetString2158() As String
            Return If(eir(2158), eis(2158, 22468, 3))
        End Function
        Public Shared Function GetString2159() As String
            Return If(eir(2159), eis(2159, 22471, 3))
        End Function
        Public Shared Function GetString2160() As String
            Return If(eir(2160), eis(2160, 22474, 7))
        End Function
        Public Shared Function GetString2161() As String
            Return If(eir(2161), eis(2161, 22481, 6))
        End Function
        Public Shared Function GetString2162() As String
            Return If(eir(2162), eis(2162, 22487, 18))
        End Function
        ''' <summary>
        ''' Text 2163 passes 26 from 22505, so 2164 is at 22531.
        ''' </summary>
        Public Shared Function GetString2163() As String
            Return If(eir(2163), eis(2163, 22505, 26))
        End Function
        Public Shared Function GetString2164() As String
            Return If(eir(2164), eis(2164, 22531, 4))
        End Function
        Public Shared Function GetString2165() As String
            Return If(eir(2165), eis(2165, 22535, 6))
        End Function
        Public Shared Function GetString2166() As String
            Return If(eir(2166), eis(2166, 22541, 26))
        End Function
        ''' <summary>
        ''' Texts 2167 and 2168 pass 70 and 66, together 136, so 22567 + 136 = 22703 for 2169.
        ''' </summary>
        Public Shared Function GetString2167() As String
            Return If(eir(2167), eis(2167, 22567, 70))
        End Function
        Public Shared Function GetString2168() As String
            Return If(eir(2168), eis(2168, 22637, 66))
        End Function
        Public Shared Function GetString2169() As String
            Return If(eir(2169), eis(2169, 22703, 12))
        End Function
        Public Shared Function GetString2170() As String
            Return If(eir(2170), eis(2170, 22715, 20))
        End Function
        Public Shared Function GetString2171() As String
            Return If(eir(2171), eis(2171, 22735, 10))
        End Function
        ''' <summary>
        ''' Text 2172: 22745 + 36 = 22781.
        ''' </summary>
        Public Shared Function GetString2172() As String
            Return If(eir(2172), eis(2172, 22745, 36))
        End Function
        Public Shared Function GetString2173() As String
            Return If(eir(2173), eis(2173, 22781, 13))
        End Function
        ''' <summary>
        ''' Text 2174 passes 7 from 22794, which gives the 22801 that 2175 passes.
        ''' </summary>
        Public Shared Function GetString2174() As String
            Return If(eir(2174), eis(2174, 22794, 7))
        End Function
        ''' <summary>
        ''' Reading eir(2175) needs a table of at least 2176 entries; a shorter array throws
        ''' IndexOutOfRangeException before eis is reached. The sum rule ends at 22801 + 7 = 22808,
        ''' so the third arguments of all 422 methods from 1754 add up to 22808 - 18651 = 4157.
        ''' </summary>
        Public Shared Function GetString2175() As String
            ' Last method, with the highest index read from the table, 2175.
            Return If(eir(2175), eis(2175, 22801, 7))
        End Function
    End Class
End Namespace

Imports ZalsaNo
Namespace Global.baa
    Partial Friend Class ben

        ''' <summary>
        ''' If(a, b) evaluates eis only when eir(2598) is Nothing. Once the slot is filled, this
        ''' returns it without touching eis. The three arguments are an index, a start offset and a
        ''' length. The index always equals both the number in the method name and the eir slot read
        ''' on the same line; keep all three equal.
        ''' </summary>
        Public Shared Function GetString2598() As String
            ' The offsets in this file are contiguous. Each start equals the previous start plus
            ' the previous length, for example 35916 + 6 = 35922 for GetString2599. Changing one
            ' length means shifting every later start by the same amount.
            Return If(eir(2598), eis(2598, 35916, 6))
        End Function
        ''' <summary>
        ''' From 2598 through 2751 every length is 6, so starts climb in steps of 6. That is 154
        ''' entries times 6 = 924, and 35916 + 924 = 36840, which is the start used by
        ''' GetString2752.
        ''' </summary>
        Public Shared Function GetString2599() As String
            ' When eir(2599) yields Nothing and eis also yields Nothing, the If expression yields
            ' Nothing. So this accessor, like any other in the file, can hand a Nothing result
            ' back to its caller; no fallback value is supplied on this line.
            Return If(eir(2599), eis(2599, 35922, 6))
        End Function
        ''' <summary>
        ''' For any index n from 2598 through 2751 the start is 35916 + 6 × (n − 2598). Here n −
        ''' 2598 = 2, so the start is 35916 + 12 = 35928, and the entry ends at 35934, where
        ''' GetString2601 begins.
        ''' </summary>
        Public Shared Function GetString2600() As String
            Return If(eir(2600), eis(2600, 35928, 6))
        End Function
        ''' <summary>
        ''' The method takes no parameters. Its index, start and length are integer literals, so
        ''' every caller of this accessor passes the same three values to eis; nothing a caller does
        ''' can change which range is asked for.
        ''' </summary>
        Public Shared Function GetString2601() As String
            Return If(eir(2601), eis(2601, 35934, 6))
        End Function
        ''' <summary>
        ''' No accessor in this file has a Try block. An exception raised while reading eir(2602),
        ''' or while running eis, therefore reaches whoever called GetString2602.
        ''' </summary>
        Public Shared Function GetString2602() As String
            Return If(eir(2602), eis(2602, 35940, 6))
        End Function
        ''' <summary>
        ''' Nothing here takes a lock. If two calls both read Nothing from eir(2603), each of them
        ''' goes on to call eis with the same three arguments, and each returns whatever its own eis
        ''' call produced.
        ''' </summary>
        Public Shared Function GetString2603() As String
            Return If(eir(2603), eis(2603, 35946, 6))
        End Function
        Public Shared Function GetString2604() As String
            Return If(eir(2604), eis(2604, 35952, 6))
        End Function
        Public Shared Function GetString2605() As String
            Return If(eir(2605), eis(2605, 35958, 6))
        End Function
        Public Shared Function GetString2606() As String
            Return If(eir(2606), eis(2606, 35964, 6))
        End Function
        Public Shared Function GetString2607() As String
            Return If(eir(2607), eis(2607, 35970, 6))
        End Function
        Public Shared Function GetString2608() As String
            Return If(eir(2608), eis(2608, 35976, 6))
        End Function
        Public Shared Function GetString2609() As String
            Return If(eir(2609), eis(2609, 35982, 6))
        End Function
        Public Shared Function GetString2610() As String
            Return If(eir(2610), eis(2610, 35988, 6))
        End Function
        Public Shared Function GetString2611() As String
            Return If(eir(2611), eis(2611, 35994, 6))
        End Function
        ''' <summary>
        ''' Worked check of the run formula: 2612 − 2598 = 14, and 14 × 6 = 84, so 35916 + 84 =
        ''' 36000. That is the start passed on the next line.
        ''' </summary>
        Public Shared Function GetString2612() As String
            Return If(eir(2612), eis(2612, 36000, 6))
        End Function
        Public Shared Function GetString2613() As String
            Return If(eir(2613), eis(2613, 36006, 6))
        End Function
        Public Shared Function GetString2614() As String
            Return If(eir(2614), eis(2614, 36012, 6))
        End Function
        Public Shared Function GetString2615() As String
            Return If(eir(2615), eis(2615, 36018, 6))
        End Function
        Public Shared Function GetString2616() As String
            Return If(eir(2616), eis(2616, 36024, 6))
        End Function
        Public Shared Function GetString2617() As String
            Return If(eir(2617), eis(2617, 36030, 6))
        End Function
        Public Shared Function GetString2618() As String
            Return If(eir(2618), eis(2618, 36036, 6))
        End Function
        Public Shared Function GetString2619() As String
            Return If(eir(2619), eis(2619, 36042, 6))
        End Function
        Public Shared Function GetString2620() As String
            Return If(eir(2620), eis(2620, 36048, 6))
        End Function
        Public Shared Function GetString2621() As String
            Return If(eir(2621), eis(2621, 36054, 6))
        End Function
        Public Shared Function GetString2622() As String
            Return If(eir(2622), eis(2622, 36060, 6))
        End Function
        Public Shared Function GetString2623() As String
            Return If(eir(2623), eis(2623, 36066, 6))
        End Function
        Public Shared Function GetString2624() As String
            Return If(eir(2624), eis(2624, 36072, 6))
        End Function
        ''' <summary>
        ''' These are Public Shared members of a Friend class. Code in the same assembly can call
        ''' ben.GetString2625() without creating an instance; code in another assembly cannot reach
        ''' them.
        ''' </summary>
        Public Shared Function GetString2625() As String
            Return If(eir(2625), eis(2625, 36078, 6))
        End Function
        Public Shared Function GetString2626() As String
            Return If(eir(2626), eis(2626, 36084, 6))
        End Function
        Public Shared Function GetString2627() As String
            Return If(eir(2627), eis(2627, 36090, 6))
        End Function
        Public Shared Function GetString2628() As String
            Return If(eir(2628), eis(2628, 36096, 6))
        End Function
        Public Shared Function GetString2629() As String
            Return If(eir(2629), eis(2629, 36102, 6))
        End Function
        Public Shared Function GetString2630() As String
            Return If(eir(2630), eis(2630, 36108, 6))
        End Function
        Public Shared Function GetString2631() As String
            Return If(eir(2631), eis(2631, 36114, 6))
        End Function
        Public Shared Function GetString2632() As String
            Return If(eir(2632), eis(2632, 36120, 6))
        End Function
        Public Shared Function GetString2633() As String
            Return If(eir(2633), eis(2633, 36126, 6))
        End Function
        Public Shared Function GetString2634() As String
            Return If(eir(2634), eis(2634, 36132, 6))
        End Function
        Public Shared Function GetString2635() As String
            Return If(eir(2635), eis(2635, 36138, 6))
        End Function
        Public Shared Function GetString2636() As String
            Return If(eir(2636), eis(2636, 36144, 6))
        End Function
        Public Shared Function GetString2637() As String
            Return If(eir(2637), eis(2637, 36150, 6))
        End Function
        Public Shared Function GetString2638() As String
            Return If(eir(2638), eis(2638, 36156, 6))
        End Function
        Public Shared Function GetString2639() As String
            Return If(eir(2639), eis(2639, 36162, 6))
        End Function
        Public Shared Function GetString2640() As String
            Return If(eir(2640), eis(2640, 36168, 6))
        End Function
        Public Shared Function GetString2641() As String
            Return If(eir(2641), eis(2641, 36174, 6))
        End Function
        Public Shared Function GetString2642() As String
            Return If(eir(2642), eis(2642, 36180, 6))
        End Function
        Public Shared Function GetString2643() As String
            Return If(eir(2643), eis(2643, 36186, 6))
        End Function
        Public Shared Function GetString2644() As String
            Return If(eir(2644), eis(2644, 36192, 6))
        End Function
        Public Shared Function GetString2645() As String
            Return If(eir(2645), eis(2645, 36198, 6))
        End Function
        Public Shared Function GetString2646() As String
            Return If(eir(2646), eis(2646, 36204, 6))
        End Function
        Public Shared Function GetString2647() As String
            Return If(eir(2647), eis(2647, 36210, 6))
        End Function
        Public Shared Function GetString2648() As String
            Return If(eir(2648), eis(2648, 36216, 6))
        End Function
        Public Shared Function GetString2649() As String
            Return If(eir(2649), eis(2649, 36222, 6))
        End Function
        ''' <summary>
        ''' Index 2650 sits 52 places into the run, so its start is 35916 + 52 × 6 = 35916 + 312 =
        ''' 36228, which matches the argument below.
        ''' </summary>
        Public Shared Function GetString2650() As String
            Return If(eir(2650), eis(2650, 36228, 6))
        End Function
        Public Shared Function GetString2651() As String
            Return If(eir(2651), eis(2651, 36234, 6))
        End Function
        Public Shared Function GetString2652() As String
            Return If(eir(2652), eis(2652, 36240, 6))
        End Function
        Public Shared Function GetString2653() As String
            Return If(eir(2653), eis(2653, 36246, 6))
        End Function
        Public Shared Function GetString2654() As String
            Return If(eir(2654), eis(2654, 36252, 6))
        End Function
        Public Shared Function GetString2655() As String
            Return If(eir(2655), eis(2655, 36258, 6))
        End Function
        Public Shared Function GetString2656() As String
            Return If(eir(2656), eis(2656, 36264, 6))
        End Function
        Public Shared Function GetString2657() As String
            Return If(eir(2657), eis(2657, 36270, 6))
        End Function
        Public Shared Function GetString2658() As String
            Return If(eir(2658), eis(2658, 36276, 6))
        End Function
        Public Shared Function GetString2659() As String
            Return If(eir(2659), eis(2659, 36282, 6))
        End Function
        Public Shared Function GetString2660() As String
            Return If(eir(2660), eis(2660, 36288, 6))
        End Function
        Public Shared Function GetString2661() As String
            Return If(eir(2661), eis(2661, 36294, 6))
        End Function
        Public Shared Function GetString2662() As String
            Return If(eir(2662), eis(2662, 36300, 6))
        End Function
        Public Shared Function GetString2663() As String
            Return If(eir(2663), eis(2663, 36306, 6))
        End Function
        Public Shared Function GetString2664() As String
            Return If(eir(2664), eis(2664, 36312, 6))
        End Function
        Public Shared Function GetString2665() As String
            Return If(eir(2665), eis(2665, 36318, 6))
        End Function
        Public Shared Function GetString2666() As String
            Return If(eir(2666), eis(2666, 36324, 6))
        End Function
        Public Shared Function GetString2667() As String
            Return If(eir(2667), eis(2667, 36330, 6))
        End Function
        Public Shared Function GetString2668() As String
            Return If(eir(2668), eis(2668, 36336, 6))
        End Function
        Public Shared Function GetString2669() As String
            Return If(eir(2669), eis(2669, 36342, 6))
        End Function
        Public Shared Function GetString2670() As String
            Return If(eir(2670), eis(2670, 36348, 6))
        End Function
        Public Shared Function GetString2671() As String
            Return If(eir(2671), eis(2671, 36354, 6))
        End Function
        Public Shared Function GetString2672() As String
            Return If(eir(2672), eis(2672, 36360, 6))
        End Function
        Public Shared Function GetString2673() As String
            Return If(eir(2673), eis(2673, 36366, 6))
        End Function
        Public Shared Function GetString2674() As String
            Return If(eir(2674), eis(2674, 36372, 6))
        End Function
        Public Shared Function GetString2675() As String
            Return If(eir(2675), eis(2675, 36378, 6))
        End Function
        ''' <summary>
        ''' Inside the six-unit run the start grows six times as fast as the index. Here the index
        ''' is 78 past 2598 and the start is 468 past 35916, and 468 = 78 × 6. That ratio does not
        ''' hold once lengths stop being 6.
        ''' </summary>
        Public Shared Function GetString2676() As String
            Return If(eir(2676), eis(2676, 36384, 6))
        End Function
        Public Shared Function GetString2677() As String
            Return If(eir(2677), eis(2677, 36390, 6))
        End Function
        Public Shared Function GetString2678() As String
            Return If(eir(2678), eis(2678, 36396, 6))
        End Function
        Public Shared Function GetString2679() As String
            Return If(eir(2679), eis(2679, 36402, 6))
        End Function
        Public Shared Function GetString2680() As String
            Return If(eir(2680), eis(2680, 36408, 6))
        End Function
        Public Shared Function GetString2681() As String
            Return If(eir(2681), eis(2681, 36414, 6))
        End Function
        Public Shared Function GetString2682() As String
            Return If(eir(2682), eis(2682, 36420, 6))
        End Function
        Public Shared Function GetString2683() As String
            Return If(eir(2683), eis(2683, 36426, 6))
        End Function
        Public Shared Function GetString2684() As String
            Return If(eir(2684), eis(2684, 36432, 6))
        End Function
        Public Shared Function GetString2685() As String
            Return If(eir(2685), eis(2685, 36438, 6))
        End Function
        Public Shared Function GetString2686() As String
            Return If(eir(2686), eis(2686, 36444, 6))
        End Function
        Public Shared Function GetString2687() As String
            Return If(eir(2687), eis(2687, 36450, 6))
        End Function
        Public Shared Function GetString2688() As String
            Return If(eir(2688), eis(2688, 36456, 6))
        End Function
        Public Shared Function GetString2689() As String
            Return If(eir(2689), eis(2689, 36462, 6))
        End Function
        Public Shared Function GetString2690() As String
            Return If(eir(2690), eis(2690, 36468, 6))
        End Function
        Public Shared Function GetString2691() As String
            Return If(eir(2691), eis(2691, 36474, 6))
        End Function
        Public Shared Function GetString2692() As String
            Return If(eir(2692), eis(2692, 36480, 6))
        End Function
        Public Shared Function GetString2693() As String
            Return If(eir(2693), eis(2693, 36486, 6))
        End Function
        Public Shared Function GetString2694() As String
            Return If(eir(2694), eis(2694, 36492, 6))
        End Function
        Public Shared Function GetString2695() As String
            Return If(eir(2695), eis(2695, 36498, 6))
        End Function
        Public Shared Function GetString2696() As String
            Return If(eir(2696), eis(2696, 36504, 6))
        End Function
        Public Shared Function GetString2697() As String
            Return If(eir(2697), eis(2697, 36510, 6))
        End Function
        Public Shared Function GetString2698() As String
            Return If(eir(2698), eis(2698, 36516, 6))
        End Function
        Public Shared Function GetString2699() As String
            Return If(eir(2699), eis(2699, 36522, 6))
        End Function
        ''' <summary>
        ''' For 2700 the offset into the run is 102 × 6 = 612, so 35916 + 612 = 36528. This is a
        ''' quick way to check an entry without adding up its neighbours.
        ''' </summary>
        Public Shared Function GetString2700() As String
            Return If(eir(2700), eis(2700, 36528, 6))
        End Function
        Public Shared Function GetString2701() As String
            Return If(eir(2701), eis(2701, 36534, 6))
        End Function
        Public Shared Function GetString2702() As String
            Return If(eir(2702), eis(2702, 36540, 6))
        End Function
        Public Shared Function GetString2703() As String
            Return If(eir(2703), eis(2703, 36546, 6))
        End Function
        Public Shared Function GetString2704() As String
            Return If(eir(2704), eis(2704, 36552, 6))
        End Function
        Public Shared Function GetString2705() As String
            Return If(eir(2705), eis(2705, 36558, 6))
        End Function
        Public Shared Function GetString2706() As String
            Return If(eir(2706), eis(2706, 36564, 6))
        End Function
        Public Shared Function GetString2707() As String
            Return If(eir(2707), eis(2707, 36570, 6))
        End Function
        Public Shared Function GetString2708() As String
            Return If(eir(2708), eis(2708, 36576, 6))
        End Function
        Public Shared Function GetString2709() As String
            Return If(eir(2709), eis(2709, 36582, 6))
        End Function
        Public Shared Function GetString2710() As String
            Return If(eir(2710), eis(2710, 36588, 6))
        End Function
        Public Shared Function GetString2711() As String
            Return If(eir(2711), eis(2711, 36594, 6))
        End Function
        Public Shared Function GetString2712() As String
            Return If(eir(2712), eis(2712, 36600, 6))
        End Function
        Public Shared Function GetString2713() As String
            Return If(eir(2713), eis(2713, 36606, 6))
        End Function
        Public Shared Function GetString2714() As String
            Return If(eir(2714), eis(2714, 36612, 6))
        End Function
        Public Shared Function GetString2715() As String
            Return If(eir(2715), eis(2715, 36618, 6))
        End Function
        Public Shared Function GetString2716() As String
            Return If(eir(2716), eis(2716, 36624, 6))
        End Function
        Public Shared Function GetString2717() As String
            Return If(eir(2717), eis(2717, 36630, 6))
        End Function
        Public Shared Function GetString2718() As String
            Return If(eir(2718), eis(2718, 36636, 6))
        End Function
        Public Shared Function GetString2719() As String
            Return If(eir(2719), eis(2719, 36642, 6))
        End Function
        Public Shared Function GetString2720() As String
            Return If(eir(2720), eis(2720, 36648, 6))
        End Function
        Public Shared Function GetString2721() As String
            Return If(eir(2721), eis(2721, 36654, 6))
        End Function
        Public Shared Function GetString2722() As String
            Return If(eir(2722), eis(2722, 36660, 6))
        End Function
        Public Shared Function GetString2723() As String
            Return If(eir(2723), eis(2723, 36666, 6))
        End Function
        Public Shared Function GetString2724() As String
            Return If(eir(2724), eis(2724, 36672, 6))
        End Function
        ''' <summary>
        ''' Worked check partway through the run: 2725 − 2598 = 127, and 127 × 6 = 762, so 35916 +
        ''' 762 = 36678, the start passed below.
        ''' </summary>
        Public Shared Function GetString2725() As String
            Return If(eir(2725), eis(2725, 36678, 6))
        End Function
        Public Shared Function GetString2726() As String
            Return If(eir(2726), eis(2726, 36684, 6))
        End Function
        Public Shared Function GetString2727() As String
            Return If(eir(2727), eis(2727, 36690, 6))
        End Function
        Public Shared Function GetString2728() As String
            Return If(eir(2728), eis(2728, 36696, 6))
        End Function
        Public Shared Function GetString2729() As String
            Return If(eir(2729), eis(2729, 36702, 6))
        End Function
        Public Shared Function GetString2730() As String
            Return If(eir(2730), eis(2730, 36708, 6))
        End Function
        Public Shared Function GetString2731() As String
            Return If(eir(2731), eis(2731, 36714, 6))
        End Function
        Public Shared Function GetString2732() As String
            Return If(eir(2732), eis(2732, 36720, 6))
        End Function
        Public Shared Function GetString2733() As String
            Return If(eir(2733), eis(2733, 36726, 6))
        End Function
        Public Shared Function GetString2734() As String
            Return If(eir(2734), eis(2734, 36732, 6))
        End Function
        Public Shared Function GetString2735() As String
            Return If(eir(2735), eis(2735, 36738, 6))
        End Function
        Public Shared Function GetString2736() As String
            Return If(eir(2736), eis(2736, 36744, 6))
        End Function
        Public Shared Function GetString2737() As String
            Return If(eir(2737), eis(2737, 36750, 6))
        End Function
        Public Shared Function GetString2738() As String
            Return If(eir(2738), eis(2738, 36756, 6))
        End Function
        Public Shared Function GetString2739() As String
            Return If(eir(2739), eis(2739, 36762, 6))
        End Function
        Public Shared Function GetString2740() As String
            Return If(eir(2740), eis(2740, 36768, 6))
        End Function
        Public Shared Function GetString2741() As String
            Return If(eir(2741), eis(2741, 36774, 6))
        End Function
        Public Shared Function GetString2742() As String
            Return If(eir(2742), eis(2742, 36780, 6))
        End Function
        Public Shared Function GetString2743() As String
            Return If(eir(2743), eis(2743, 36786, 6))
        End Function
        Public Shared Function GetString2744() As String
            Return If(eir(2744), eis(2744, 36792, 6))
        End Function
        Public Shared Function GetString2745() As String
            Return If(eir(2745), eis(2745, 36798, 6))
        End Function
        Public Shared Function GetString2746() As String
            Return If(eir(2746), eis(2746, 36804, 6))
        End Function
        Public Shared Function GetString2747() As String
            Return If(eir(2747), eis(2747, 36810, 6))
        End Function
        Public Shared Function GetString2748() As String
            Return If(eir(2748), eis(2748, 36816, 6))
        End Function
        Public Shared Function GetString2749() As String
            Return If(eir(2749), eis(2749, 36822, 6))
        End Function
        ''' <summary>
        ''' 2750 − 2598 = 152, and 152 × 6 = 912, giving 36828. This entry therefore ends at 36834,
        ''' where GetString2751 starts.
        ''' </summary>
        Public Shared Function GetString2750() As String
            Return If(eir(2750), eis(2750, 36828, 6))
        End Function
        ''' <summary>
        ''' This is the last entry of the uniform run: 153 × 6 = 918, so it starts at 36834 and ends
        ''' at 36840. GetString2752 begins exactly there, so a change to this length also moves
        ''' 36840.
        ''' </summary>
        Public Shared Function GetString2751() As String
            Return If(eir(2751), eis(2751, 36834, 6))
        End Function
        ''' <summary>
        ''' This is the first break in the 6-unit run. Its length is 11, so the next start is 36840
        ''' + 11 = 36851 rather than 36846.
        ''' </summary>
        Public Shared Function GetString2752() As String
            ' The extra 5 units in this entry, 11 rather than 6, carry forward through the next
            ' block. Each start from 2753 to 2775 is exactly 5 more than 35916 + 6 × (n − 2598)
            ' would give; for 2775 that is 36978 + 5 = 36983.
            Return If(eir(2752), eis(2752, 36840, 11))
        End Function
        ''' <summary>
        ''' The 6-unit steps resume here for 23 entries, 2753 through 2775: 36851 + 23 × 6 = 36989,
        ''' the start of GetString2776.
        ''' </summary>
        Public Shared Function GetString2753() As String
            Return If(eir(2753), eis(2753, 36851, 6))
        End Function
        ''' <summary>
        ''' For n from 2753 through 2775 the start is 36851 + 6 × (n − 2753). Here that is 36851 + 6
        ''' = 36857.
        ''' </summary>
        Public Shared Function GetString2754() As String
            Return If(eir(2754), eis(2754, 36857, 6))
        End Function
        Public Shared Function GetString2755() As String
            Return If(eir(2755), eis(2755, 36863, 6))
        End Function
        Public Shared Function GetString2756() As String
            Return If(eir(2756), eis(2756, 36869, 6))
        End Function
        Public Shared Function GetString2757() As String
            Return If(eir(2757), eis(2757, 36875, 6))
        End Function
        Public Shared Function GetString2758() As String
            Return If(eir(2758), eis(2758, 36881, 6))
        End Function
        Public Shared Function GetString2759() As String
            Return If(eir(2759), eis(2759, 36887, 6))
        End Function
        ''' <summary>
        ''' Worked example of the second run's formula: 2760 − 2753 = 7, and 7 × 6 = 42, so the
        ''' start is 36851 + 42 = 36893.
        ''' </summary>
        Public Shared Function GetString2760() As String
            Return If(eir(2760), eis(2760, 36893, 6))
        End Function
        Public Shared Function GetString2761() As String
            Return If(eir(2761), eis(2761, 36899, 6))
        End Function
        Public Shared Function GetString2762() As String
            Return If(eir(2762), eis(2762, 36905, 6))
        End Function
        Public Shared Function GetString2763() As String
            Return If(eir(2763), eis(2763, 36911, 6))
        End Function
        Public Shared Function GetString2764() As String
            Return If(eir(2764), eis(2764, 36917, 6))
        End Function
        Public Shared Function GetString2765() As String
            Return If(eir(2765), eis(2765, 36923, 6))
        End Function
        Public Shared Function GetString2766() As String
            Return If(eir(2766), eis(2766, 36929, 6))
        End Function
        Public Shared Function GetString2767() As String
            Return If(eir(2767), eis(2767, 36935, 6))
        End Function
        Public Shared Function GetString2768() As String
            Return If(eir(2768), eis(2768, 36941, 6))
        End Function
        Public Shared Function GetString2769() As String
            Return If(eir(2769), eis(2769, 36947, 6))
        End Function
        Public Shared Function GetString2770() As String
            Return If(eir(2770), eis(2770, 36953, 6))
        End Function
        Public Shared Function GetString2771() As String
            Return If(eir(2771), eis(2771, 36959, 6))
        End Function
        Public Shared Function GetString2772() As String
            Return If(eir(2772), eis(2772, 36965, 6))
        End Function
        Public Shared Function GetString2773() As String
            Return If(eir(2773), eis(2773, 36971, 6))
        End Function
        Public Shared Function GetString2774() As String
            Return If(eir(2774), eis(2774, 36977, 6))
        End Function
        ''' <summary>
        ''' This is the last six-unit entry: 36851 + 22 × 6 = 36983, ending at 36989. The irregular
        ''' lengths begin with GetString2776 at exactly that point.
        ''' </summary>
        Public Shared Function GetString2775() As String
            Return If(eir(2775), eis(2775, 36983, 6))
        End Function
        ''' <summary>
        ''' From here on lengths vary per entry, so each start can only be checked against its
        ''' predecessor. For example, 36989 + 21 = 37010 for GetString2777.
        ''' </summary>
        Public Shared Function GetString2776() As String
            ' Every start from 2598 to 3014 equals the previous start plus the previous length,
            ' with no gap and no overlap. Each unit from 35916 up to 42106 is therefore passed to
            ' eis by exactly one accessor.
            Return If(eir(2776), eis(2776, 36989, 21))
        End Function
        Public Shared Function GetString2777() As String
            Return If(eir(2777), eis(2777, 37010, 8))
        End Function
        Public Shared Function GetString2778() As String
            Return If(eir(2778), eis(2778, 37018, 22))
        End Function
        Public Shared Function GetString2779() As String
            Return If(eir(2779), eis(2779, 37040, 16))
        End Function
        Public Shared Function GetString2780() As String
            Return If(eir(2780), eis(2780, 37056, 16))
        End Function
        ''' <summary>
        ''' Length 79 is long for this stretch: 37072 + 79 = 37151, the start of GetString2782. The
        ''' same length appears again at 2835 and 2919.
        ''' </summary>
        Public Shared Function GetString2781() As String
            Return If(eir(2781), eis(2781, 37072, 79))
        End Function
        ''' <summary>
        ''' To see the shift rule at work: if 2781's length were 80 instead of 79, this start would
        ''' be 37152. Every start after it through 3014 would also be one larger, and the block
        ''' would end at 42107.
        ''' </summary>
        Public Shared Function GetString2782() As String
            Return If(eir(2782), eis(2782, 37151, 10))
        End Function
        Public Shared Function GetString2783() As String
            Return If(eir(2783), eis(2783, 37161, 7))
        End Function
        Public Shared Function GetString2784() As String
            Return If(eir(2784), eis(2784, 37168, 9))
        End Function
        Public Shared Function GetString2785() As String
            Return If(eir(2785), eis(2785, 37177, 10))
        End Function
        Public Shared Function GetString2786() As String
            Return If(eir(2786), eis(2786, 37187, 11))
        End Function
        Public Shared Function GetString2787() As String
            Return If(eir(2787), eis(2787, 37198, 9))
        End Function
        ''' <summary>
        ''' Equal lengths can repeat without sharing a start. Entries 2786 and 2788 both use 11 and
        ''' 2787 and 2789 both use 9, yet the starts step from 37198 + 9 = 37207 to 37207 + 11 =
        ''' 37218, because each start follows the one before it.
        ''' </summary>
        Public Shared Function GetString2788() As String
            Return If(eir(2788), eis(2788, 37207, 11))
        End Function
        Public Shared Function GetString2789() As String
            Return If(eir(2789), eis(2789, 37218, 9))
        End Function
        Public Shared Function GetString2790() As String
            Return If(eir(2790), eis(2790, 37227, 17))
        End Function
        Public Shared Function GetString2791() As String
            Return If(eir(2791), eis(2791, 37244, 11))
        End Function
        Public Shared Function GetString2792() As String
            Return If(eir(2792), eis(2792, 37255, 9))
        End Function
        ''' <summary>
        ''' Entry 2793 takes 78 units from 37264, so GetString2794 starts at 37264 + 78 = 37342.
        ''' </summary>
        Public Shared Function GetString2793() As String
            Return If(eir(2793), eis(2793, 37264, 78))
        End Function
        Public Shared Function GetString2794() As String
            Return If(eir(2794), eis(2794, 37342, 11))
        End Function
        Public Shared Function GetString2795() As String
            Return If(eir(2795), eis(2795, 37353, 9))
        End Function
        Public Shared Function GetString2796() As String
            Return If(eir(2796), eis(2796, 37362, 23))
        End Function
        Public Shared Function GetString2797() As String
            Return If(eir(2797), eis(2797, 37385, 12))
        End Function
        Public Shared Function GetString2798() As String
            Return If(eir(2798), eis(2798, 37397, 10))
        End Function
        Public Shared Function GetString2799() As String
            Return If(eir(2799), eis(2799, 37407, 9))
        End Function
        Public Shared Function GetString2800() As String
            Return If(eir(2800), eis(2800, 37416, 8))
        End Function
        Public Shared Function GetString2801() As String
            Return If(eir(2801), eis(2801, 37424, 9))
        End Function
        Public Shared Function GetString2802() As String
            Return If(eir(2802), eis(2802, 37433, 12))
        End Function
        ''' <summary>
        ''' Length 6 comes back here, but outside the uniform runs it is just one value among many:
        ''' 37445 + 6 = 37451 for GetString2804.
        ''' </summary>
        Public Shared Function GetString2803() As String
            Return If(eir(2803), eis(2803, 37445, 6))
        End Function
        Public Shared Function GetString2804() As String
            Return If(eir(2804), eis(2804, 37451, 13))
        End Function
        Public Shared Function GetString2805() As String
            Return If(eir(2805), eis(2805, 37464, 10))
        End Function
        Public Shared Function GetString2806() As String
            Return If(eir(2806), eis(2806, 37474, 11))
        End Function
        Public Shared Function GetString2807() As String
            Return If(eir(2807), eis(2807, 37485, 8))
        End Function
        ''' <summary>
        ''' Entry 2808 spans 62 units, 37493 to 37555. Its neighbour 2809 starts at 37555 with no
        ''' gap between them.
        ''' </summary>
        Public Shared Function GetString2808() As String
            Return If(eir(2808), eis(2808, 37493, 62))
        End Function
        Public Shared Function GetString2809() As String
            Return If(eir(2809), eis(2809, 37555, 16))
        End Function
        Public Shared Function GetString2810() As String
            Return If(eir(2810), eis(2810, 37571, 10))
        End Function
        ''' <summary>
        ''' Entries 2811 to 2815 are mostly long: 63 + 60 + 52 + 19 + 88 = 282. So 37581 + 282 =
        ''' 37863, the start of GetString2816.
        ''' </summary>
        Public Shared Function GetString2811() As String
            Return If(eir(2811), eis(2811, 37581, 63))
        End Function
        Public Shared Function GetString2812() As String
            Return If(eir(2812), eis(2812, 37644, 60))
        End Function
        Public Shared Function GetString2813() As String
            Return If(eir(2813), eis(2813, 37704, 52))
        End Function
        Public Shared Function GetString2814() As String
            Return If(eir(2814), eis(2814, 37756, 19))
        End Function
        Public Shared Function GetString2815() As String
            Return If(eir(2815), eis(2815, 37775, 88))
        End Function
        Public Shared Function GetString2816() As String
            Return If(eir(2816), eis(2816, 37863, 65))
        End Function
        Public Shared Function GetString2817() As String
            Return If(eir(2817), eis(2817, 37928, 59))
        End Function
        Public Shared Function GetString2818() As String
            Return If(eir(2818), eis(2818, 37987, 13))
        End Function
        Public Shared Function GetString2819() As String
            Return If(eir(2819), eis(2819, 38000, 9))
        End Function
        ''' <summary>
        ''' Length 94 moves the next start from 38009 to 38009 + 94 = 38103, where the short
        ''' six-unit entry 2821 begins.
        ''' </summary>
        Public Shared Function GetString2820() As String
            Return If(eir(2820), eis(2820, 38009, 94))
        End Function
        Public Shared Function GetString2821() As String
            Return If(eir(2821), eis(2821, 38103, 6))
        End Function
        ''' <summary>
        ''' Entry 2822 uses 81 units, so GetString2823 begins at 38109 + 81 = 38190.
        ''' </summary>
        Public Shared Function GetString2822() As String
            Return If(eir(2822), eis(2822, 38109, 81))
        End Function
        Public Shared Function GetString2823() As String
            Return If(eir(2823), eis(2823, 38190, 11))
        End Function
        Public Shared Function GetString2824() As String
            Return If(eir(2824), eis(2824, 38201, 8))
        End Function
        ''' <summary>
        ''' This entry closes the 50 entries from 2776 through 2825. Those entries cover 36989 to
        ''' 38276, which is 1287 units, and 38209 + 67 = 38276 is the start handed to GetString2826.
        ''' </summary>
        Public Shared Function GetString2825() As String
            Return If(eir(2825), eis(2825, 38209, 67))
        End Function
        ''' <summary>
        ''' Length 158 is among the longest in this block. The next start must be 38276 + 158 =
        ''' 38434.
        ''' </summary>
        Public Shared Function GetString2826() As String
            ' The twelve entries 2826 to 2837 span 38276 to 38952, or 676 units. More than half of
            ' that, 158 + 117 + 164 = 439, belongs to 2826, 2836 and 2837.
            Return If(eir(2826), eis(2826, 38276, 158))
        End Function
        ''' <summary>
        ''' A length of 4 right after the 158-unit entry: 38434 + 4 = 38438 is the start of
        ''' GetString2828.
        ''' </summary>
        Public Shared Function GetString2827() As String
            Return If(eir(2827), eis(2827, 38434, 4))
        End Function
        Public Shared Function GetString2828() As String
            Return If(eir(2828), eis(2828, 38438, 48))
        End Function
        ''' <summary>
        ''' Entries 2829 and 2830 both use 5, so their starts are 38486 and 38491, and 2831 starts
        ''' at 38491 + 5 = 38496.
        ''' </summary>
        Public Shared Function GetString2829() As String
            Return If(eir(2829), eis(2829, 38486, 5))
        End Function
        Public Shared Function GetString2830() As String
            Return If(eir(2830), eis(2830, 38491, 5))
        End Function
        Public Shared Function GetString2831() As String
            Return If(eir(2831), eis(2831, 38496, 25))
        End Function
        Public Shared Function GetString2832() As String
            Return If(eir(2832), eis(2832, 38521, 4))
        End Function
        Public Shared Function GetString2833() As String
            Return If(eir(2833), eis(2833, 38525, 28))
        End Function
        Public Shared Function GetString2834() As String
            Return If(eir(2834), eis(2834, 38553, 39))
        End Function
        Public Shared Function GetString2835() As String
            Return If(eir(2835), eis(2835, 38592, 79))
        End Function
        ''' <summary>
        ''' Entry 2836 takes 117 units: 38671 + 117 = 38788, which is where the 164-unit
        ''' GetString2837 starts.
        ''' </summary>
        Public Shared Function GetString2836() As String
            Return If(eir(2836), eis(2836, 38671, 117))
        End Function
        ''' <summary>
        ''' Length 164 is the longest in this block. It ends at 38788 + 164 = 38952, the start of
        ''' GetString2838.
        ''' </summary>
        Public Shared Function GetString2837() As String
            Return If(eir(2837), eis(2837, 38788, 164))
        End Function
        ''' <summary>
        ''' Entry 2838 is 44 units long, from 38952 to 38996.
        ''' </summary>
        Public Shared Function GetString2838() As String
            Return If(eir(2838), eis(2838, 38952, 44))
        End Function
        ''' <summary>
        ''' Length 146 gives 38996 + 146 = 39142 for GetString2840. The four largest lengths in the
        ''' file, 164, 158, 146 and 117, all fall between 2826 and 2839.
        ''' </summary>
        Public Shared Function GetString2839() As String
            Return If(eir(2839), eis(2839, 38996, 146))
        End Function
        ''' <summary>
        ''' Entries 2840 and 2841 share the length 83, so the starts step 39142, 39225, 39308.
        ''' </summary>
        Public Shared Function GetString2840() As String
            Return If(eir(2840), eis(2840, 39142, 83))
        End Function
        Public Shared Function GetString2841() As String
            Return If(eir(2841), eis(2841, 39225, 83))
        End Function
        Public Shared Function GetString2842() As String
            Return If(eir(2842), eis(2842, 39308, 77))
        End Function
        Public Shared Function GetString2843() As String
            Return If(eir(2843), eis(2843, 39385, 21))
        End Function
        Public Shared Function GetString2844() As String
            Return If(eir(2844), eis(2844, 39406, 38))
        End Function
        Public Shared Function GetString2845() As String
            Return If(eir(2845), eis(2845, 39444, 10))
        End Function
        Public Shared Function GetString2846() As String
            Return If(eir(2846), eis(2846, 39454, 5))
        End Function
        Public Shared Function GetString2847() As String
            Return If(eir(2847), eis(2847, 39459, 7))
        End Function
        Public Shared Function GetString2848() As String
            Return If(eir(2848), eis(2848, 39466, 8))
        End Function
        Public Shared Function GetString2849() As String
            Return If(eir(2849), eis(2849, 39474, 7))
        End Function
        Public Shared Function GetString2850() As String
            Return If(eir(2850), eis(2850, 39481, 7))
        End Function
        Public Shared Function GetString2851() As String
            Return If(eir(2851), eis(2851, 39488, 6))
        End Function
        ''' <summary>
        ''' Entries 2852 through 2855 each use 10, so four steps of 10 lead from 39494 to 39534, the
        ''' start of GetString2856.
        ''' </summary>
        Public Shared Function GetString2852() As String
            Return If(eir(2852), eis(2852, 39494, 10))
        End Function
        Public Shared Function GetString2853() As String
            Return If(eir(2853), eis(2853, 39504, 10))
        End Function
        Public Shared Function GetString2854() As String
            Return If(eir(2854), eis(2854, 39514, 10))
        End Function
        Public Shared Function GetString2855() As String
            Return If(eir(2855), eis(2855, 39524, 10))
        End Function
        ''' <summary>
        ''' Entry 2856 uses 13 units: 39534 + 13 = 39547, the start of the two-unit GetString2857.
        ''' </summary>
        Public Shared Function GetString2856() As String
            Return If(eir(2856), eis(2856, 39534, 13))
        End Function
        ''' <summary>
        ''' Lengths as small as 2 occur, here and at 2863, 2871 and 2918. The step rule still holds:
        ''' 39547 + 2 = 39549.
        ''' </summary>
        Public Shared Function GetString2857() As String
            Return If(eir(2857), eis(2857, 39547, 2))
        End Function
        Public Shared Function GetString2858() As String
            Return If(eir(2858), eis(2858, 39549, 8))
        End Function
        Public Shared Function GetString2859() As String
            Return If(eir(2859), eis(2859, 39557, 22))
        End Function
        Public Shared Function GetString2860() As String
            Return If(eir(2860), eis(2860, 39579, 20))
        End Function
        Public Shared Function GetString2861() As String
            Return If(eir(2861), eis(2861, 39599, 29))
        End Function
        Public Shared Function GetString2862() As String
            Return If(eir(2862), eis(2862, 39628, 31))
        End Function
        Public Shared Function GetString2863() As String
            Return If(eir(2863), eis(2863, 39659, 2))
        End Function
        Public Shared Function GetString2864() As String
            Return If(eir(2864), eis(2864, 39661, 11))
        End Function
        ''' <summary>
        ''' Two long entries sit back to back. Entry 2865 runs 39672 + 96 = 39768, and 2866 runs
        ''' 39768 + 105 = 39873.
        ''' </summary>
        Public Shared Function GetString2865() As String
            Return If(eir(2865), eis(2865, 39672, 96))
        End Function
        Public Shared Function GetString2866() As String
            Return If(eir(2866), eis(2866, 39768, 105))
        End Function
        Public Shared Function GetString2867() As String
            Return If(eir(2867), eis(2867, 39873, 12))
        End Function
        ''' <summary>
        ''' Length 3 occurs here and again at 3008 and 3013. For this entry, 39885 + 3 = 39888 is
        ''' the start of GetString2869.
        ''' </summary>
        Public Shared Function GetString2868() As String
            Return If(eir(2868), eis(2868, 39885, 3))
        End Function
        Public Shared Function GetString2869() As String
            Return If(eir(2869), eis(2869, 39888, 4))
        End Function
        Public Shared Function GetString2870() As String
            Return If(eir(2870), eis(2870, 39892, 16))
        End Function
        ''' <summary>
        ''' A two-unit entry followed by a four-unit one: 39908 + 2 = 39910, then 39910 + 4 = 39914
        ''' for GetString2873.
        ''' </summary>
        Public Shared Function GetString2871() As String
            Return If(eir(2871), eis(2871, 39908, 2))
        End Function
        Public Shared Function GetString2872() As String
            Return If(eir(2872), eis(2872, 39910, 4))
        End Function
        Public Shared Function GetString2873() As String
            Return If(eir(2873), eis(2873, 39914, 15))
        End Function
        Public Shared Function GetString2874() As String
            Return If(eir(2874), eis(2874, 39929, 7))
        End Function
        ''' <summary>
        ''' Entries 2875, 2876 and 2877 use 24, 23 and 24. That is 71 units in all, so 39936 + 71 =
        ''' 40007 is the start of GetString2878.
        ''' </summary>
        Public Shared Function GetString2875() As String
            Return If(eir(2875), eis(2875, 39936, 24))
        End Function
        Public Shared Function GetString2876() As String
            Return If(eir(2876), eis(2876, 39960, 23))
        End Function
        Public Shared Function GetString2877() As String
            Return If(eir(2877), eis(2877, 39983, 24))
        End Function
        Public Shared Function GetString2878() As String
            Return If(eir(2878), eis(2878, 40007, 11))
        End Function
        ''' <summary>
        ''' Entry 2879 takes 60 units, from 40018 to 40078.
        ''' </summary>
        Public Shared Function GetString2879() As String
            Return If(eir(2879), eis(2879, 40018, 60))
        End Function
        Public Shared Function GetString2880() As String
            Return If(eir(2880), eis(2880, 40078, 8))
        End Function
        Public Shared Function GetString2881() As String
            Return If(eir(2881), eis(2881, 40086, 25))
        End Function
        Public Shared Function GetString2882() As String
            Return If(eir(2882), eis(2882, 40111, 30))
        End Function
        Public Shared Function GetString2883() As String
            Return If(eir(2883), eis(2883, 40141, 26))
        End Function
        Public Shared Function GetString2884() As String
            Return If(eir(2884), eis(2884, 40167, 11))
        End Function
        Public Shared Function GetString2885() As String
            Return If(eir(2885), eis(2885, 40178, 21))
        End Function
        Public Shared Function GetString2886() As String
            Return If(eir(2886), eis(2886, 40199, 23))
        End Function
        Public Shared Function GetString2887() As String
            Return If(eir(2887), eis(2887, 40222, 4))
        End Function
        Public Shared Function GetString2888() As String
            Return If(eir(2888), eis(2888, 40226, 8))
        End Function
        Public Shared Function GetString2889() As String
            Return If(eir(2889), eis(2889, 40234, 18))
        End Function
        ''' <summary>
        ''' Length 39 moves the next start from 40252 to 40291. The same length appears at 2834 and
        ''' 2925.
        ''' </summary>
        Public Shared Function GetString2890() As String
            Return If(eir(2890), eis(2890, 40252, 39))
        End Function
        Public Shared Function GetString2891() As String
            Return If(eir(2891), eis(2891, 40291, 13))
        End Function
        Public Shared Function GetString2892() As String
            Return If(eir(2892), eis(2892, 40304, 8))
        End Function
        Public Shared Function GetString2893() As String
            Return If(eir(2893), eis(2893, 40312, 14))
        End Function
        Public Shared Function GetString2894() As String
            Return If(eir(2894), eis(2894, 40326, 10))
        End Function
        Public Shared Function GetString2895() As String
            Return If(eir(2895), eis(2895, 40336, 15))
        End Function
        Public Shared Function GetString2896() As String
            Return If(eir(2896), eis(2896, 40351, 9))
        End Function
        Public Shared Function GetString2897() As String
            Return If(eir(2897), eis(2897, 40360, 15))
        End Function
        Public Shared Function GetString2898() As String
            Return If(eir(2898), eis(2898, 40375, 11))
        End Function
        Public Shared Function GetString2899() As String
            Return If(eir(2899), eis(2899, 40386, 15))
        End Function
        ''' <summary>
        ''' Entry 2900 ends at 40411, closing the 63 entries from 2838. Those entries span 38952 to
        ''' 40411, 1459 units.
        ''' </summary>
        Public Shared Function GetString2900() As String
            Return If(eir(2900), eis(2900, 40401, 10))
        End Function
        ''' <summary>
        ''' Lengths from 2901 to 2913 stay between 9 and 15 and add up to 161. So 40411 + 161 =
        ''' 40572, the start of GetString2914.
        ''' </summary>
        Public Shared Function GetString2901() As String
            Return If(eir(2901), eis(2901, 40411, 14))
        End Function
        Public Shared Function GetString2902() As String
            Return If(eir(2902), eis(2902, 40425, 9))
        End Function
        Public Shared Function GetString2903() As String
            Return If(eir(2903), eis(2903, 40434, 11))
        End Function
        Public Shared Function GetString2904() As String
            Return If(eir(2904), eis(2904, 40445, 11))
        End Function
        Public Shared Function GetString2905() As String
            Return If(eir(2905), eis(2905, 40456, 15))
        End Function
        Public Shared Function GetString2906() As String
            Return If(eir(2906), eis(2906, 40471, 10))
        End Function
        Public Shared Function GetString2907() As String
            Return If(eir(2907), eis(2907, 40481, 14))
        End Function
        Public Shared Function GetString2908() As String
            Return If(eir(2908), eis(2908, 40495, 12))
        End Function
        Public Shared Function GetString2909() As String
            Return If(eir(2909), eis(2909, 40507, 14))
        End Function
        Public Shared Function GetString2910() As String
            Return If(eir(2910), eis(2910, 40521, 11))
        End Function
        Public Shared Function GetString2911() As String
            Return If(eir(2911), eis(2911, 40532, 13))
        End Function
        Public Shared Function GetString2912() As String
            Return If(eir(2912), eis(2912, 40545, 15))
        End Function
        Public Shared Function GetString2913() As String
            Return If(eir(2913), eis(2913, 40560, 12))
        End Function
        ''' <summary>
        ''' Entry 2914 runs 40572 + 45 = 40617, and 2915 then runs 40617 + 37 = 40654.
        ''' </summary>
        Public Shared Function GetString2914() As String
            Return If(eir(2914), eis(2914, 40572, 45))
        End Function
        Public Shared Function GetString2915() As String
            Return If(eir(2915), eis(2915, 40617, 37))
        End Function
        Public Shared Function GetString2916() As String
            Return If(eir(2916), eis(2916, 40654, 21))
        End Function
        Public Shared Function GetString2917() As String
            Return If(eir(2917), eis(2917, 40675, 16))
        End Function
        Public Shared Function GetString2918() As String
            Return If(eir(2918), eis(2918, 40691, 2))
        End Function
        ''' <summary>
        ''' Entry 2919 is 79 units long, the same as 2781 and 2835: 40693 + 79 = 40772.
        ''' </summary>
        Public Shared Function GetString2919() As String
            Return If(eir(2919), eis(2919, 40693, 79))
        End Function
        Public Shared Function GetString2920() As String
            Return If(eir(2920), eis(2920, 40772, 18))
        End Function
        Public Shared Function GetString2921() As String
            Return If(eir(2921), eis(2921, 40790, 13))
        End Function
        ''' <summary>
        ''' Length 67 appears here and at 2825. Here it gives 40803 + 67 = 40870 for GetString2923.
        ''' </summary>
        Public Shared Function GetString2922() As String
            Return If(eir(2922), eis(2922, 40803, 67))
        End Function
        Public Shared Function GetString2923() As String
            Return If(eir(2923), eis(2923, 40870, 12))
        End Function
        Public Shared Function GetString2924() As String
            Return If(eir(2924), eis(2924, 40882, 4))
        End Function
        ''' <summary>
        ''' Entry 2925 uses 39 units, from 40886 to 40925.
        ''' </summary>
        Public Shared Function GetString2925() As String
            Return If(eir(2925), eis(2925, 40886, 39))
        End Function
        Public Shared Function GetString2926() As String
            Return If(eir(2926), eis(2926, 40925, 9))
        End Function
        Public Shared Function GetString2927() As String
            Return If(eir(2927), eis(2927, 40934, 10))
        End Function
        Public Shared Function GetString2928() As String
            Return If(eir(2928), eis(2928, 40944, 15))
        End Function
        Public Shared Function GetString2929() As String
            Return If(eir(2929), eis(2929, 40959, 9))
        End Function
        Public Shared Function GetString2930() As String
            Return If(eir(2930), eis(2930, 40968, 12))
        End Function
        Public Shared Function GetString2931() As String
            Return If(eir(2931), eis(2931, 40980, 9))
        End Function
        Public Shared Function GetString2932() As String
            Return If(eir(2932), eis(2932, 40989, 12))
        End Function
        Public Shared Function GetString2933() As String
            Return If(eir(2933), eis(2933, 41001, 13))
        End Function
        ''' <summary>
        ''' Entries 2934 and 2935 use 7 and 4, so 41014 + 11 = 41025 is the start of GetString2936.
        ''' </summary>
        Public Shared Function GetString2934() As String
            Return If(eir(2934), eis(2934, 41014, 7))
        End Function
        Public Shared Function GetString2935() As String
            Return If(eir(2935), eis(2935, 41021, 4))
        End Function
        Public Shared Function GetString2936() As String
            Return If(eir(2936), eis(2936, 41025, 11))
        End Function
        Public Shared Function GetString2937() As String
            Return If(eir(2937), eis(2937, 41036, 19))
        End Function
        Public Shared Function GetString2938() As String
            Return If(eir(2938), eis(2938, 41055, 13))
        End Function
        Public Shared Function GetString2939() As String
            Return If(eir(2939), eis(2939, 41068, 10))
        End Function
        Public Shared Function GetString2940() As String
            Return If(eir(2940), eis(2940, 41078, 19))
        End Function
        Public Shared Function GetString2941() As String
            Return If(eir(2941), eis(2941, 41097, 13))
        End Function
        Public Shared Function GetString2942() As String
            Return If(eir(2942), eis(2942, 41110, 4))
        End Function
        Public Shared Function GetString2943() As String
            Return If(eir(2943), eis(2943, 41114, 9))
        End Function
        Public Shared Function GetString2944() As String
            Return If(eir(2944), eis(2944, 41123, 7))
        End Function
        Public Shared Function GetString2945() As String
            Return If(eir(2945), eis(2945, 41130, 14))
        End Function
        Public Shared Function GetString2946() As String
            Return If(eir(2946), eis(2946, 41144, 16))
        End Function
        ''' <summary>
        ''' Length 32 takes the start from 41160 to 41192 for GetString2948.
        ''' </summary>
        Public Shared Function GetString2947() As String
            Return If(eir(2947), eis(2947, 41160, 32))
        End Function
        Public Shared Function GetString2948() As String
            Return If(eir(2948), eis(2948, 41192, 9))
        End Function
        Public Shared Function GetString2949() As String
            Return If(eir(2949), eis(2949, 41201, 6))
        End Function
        ''' <summary>
        ''' Five units here: 41207 + 5 = 41212, the start of GetString2951.
        ''' </summary>
        Public Shared Function GetString2950() As String
            Return If(eir(2950), eis(2950, 41207, 5))
        End Function
        Public Shared Function GetString2951() As String
            Return If(eir(2951), eis(2951, 41212, 14))
        End Function
        Public Shared Function GetString2952() As String
            Return If(eir(2952), eis(2952, 41226, 11))
        End Function
        Public Shared Function GetString2953() As String
            Return If(eir(2953), eis(2953, 41237, 13))
        End Function
        Public Shared Function GetString2954() As String
            Return If(eir(2954), eis(2954, 41250, 7))
        End Function
        Public Shared Function GetString2955() As String
            Return If(eir(2955), eis(2955, 41257, 7))
        End Function
        Public Shared Function GetString2956() As String
            Return If(eir(2956), eis(2956, 41264, 8))
        End Function
        Public Shared Function GetString2957() As String
            Return If(eir(2957), eis(2957, 41272, 11))
        End Function
        Public Shared Function GetString2958() As String
            Return If(eir(2958), eis(2958, 41283, 7))
        End Function
        Public Shared Function GetString2959() As String
            Return If(eir(2959), eis(2959, 41290, 6))
        End Function
        Public Shared Function GetString2960() As String
            Return If(eir(2960), eis(2960, 41296, 9))
        End Function
        Public Shared Function GetString2961() As String
            Return If(eir(2961), eis(2961, 41305, 7))
        End Function
        Public Shared Function GetString2962() As String
            Return If(eir(2962), eis(2962, 41312, 9))
        End Function
        Public Shared Function GetString2963() As String
            Return If(eir(2963), eis(2963, 41321, 11))
        End Function
        Public Shared Function GetString2964() As String
            Return If(eir(2964), eis(2964, 41332, 7))
        End Function
        Public Shared Function GetString2965() As String
            Return If(eir(2965), eis(2965, 41339, 8))
        End Function
        Public Shared Function GetString2966() As String
            Return If(eir(2966), eis(2966, 41347, 11))
        End Function
        Public Shared Function GetString2967() As String
            Return If(eir(2967), eis(2967, 41358, 10))
        End Function
        ''' <summary>
        ''' Entries 2968, 2969 and 2970 use 23, 4 and 23. That is 50 units, so 41368 + 50 = 41418 is
        ''' the start of GetString2971.
        ''' </summary>
        Public Shared Function GetString2968() As String
            Return If(eir(2968), eis(2968, 41368, 23))
        End Function
        Public Shared Function GetString2969() As String
            Return If(eir(2969), eis(2969, 41391, 4))
        End Function
        Public Shared Function GetString2970() As String
            Return If(eir(2970), eis(2970, 41395, 23))
        End Function
        Public Shared Function GetString2971() As String
            Return If(eir(2971), eis(2971, 41418, 8))
        End Function
        Public Shared Function GetString2972() As String
            Return If(eir(2972), eis(2972, 41426, 13))
        End Function
        Public Shared Function GetString2973() As String
            Return If(eir(2973), eis(2973, 41439, 7))
        End Function
        Public Shared Function GetString2974() As String
            Return If(eir(2974), eis(2974, 41446, 15))
        End Function
        ''' <summary>
        ''' Entries 2975 to 2977 use 36, 20 and 43, which is 99 units, so 41461 + 99 = 41560 is the
        ''' start of GetString2978.
        ''' </summary>
        Public Shared Function GetString2975() As String
            Return If(eir(2975), eis(2975, 41461, 36))
        End Function
        Public Shared Function GetString2976() As String
            Return If(eir(2976), eis(2976, 41497, 20))
        End Function
        Public Shared Function GetString2977() As String
            Return If(eir(2977), eis(2977, 41517, 43))
        End Function
        Public Shared Function GetString2978() As String
            Return If(eir(2978), eis(2978, 41560, 12))
        End Function
        Public Shared Function GetString2979() As String
            Return If(eir(2979), eis(2979, 41572, 8))
        End Function
        Public Shared Function GetString2980() As String
            Return If(eir(2980), eis(2980, 41580, 7))
        End Function
        ''' <summary>
        ''' Entry 2981 spans 28 units, 41587 to 41615.
        ''' </summary>
        Public Shared Function GetString2981() As String
            Return If(eir(2981), eis(2981, 41587, 28))
        End Function
        Public Shared Function GetString2982() As String
            Return If(eir(2982), eis(2982, 41615, 8))
        End Function
        Public Shared Function GetString2983() As String
            Return If(eir(2983), eis(2983, 41623, 11))
        End Function
        Public Shared Function GetString2984() As String
            Return If(eir(2984), eis(2984, 41634, 12))
        End Function
        Public Shared Function GetString2985() As String
            Return If(eir(2985), eis(2985, 41646, 13))
        End Function
        Public Shared Function GetString2986() As String
            Return If(eir(2986), eis(2986, 41659, 5))
        End Function
        Public Shared Function GetString2987() As String
            Return If(eir(2987), eis(2987, 41664, 16))
        End Function
        Public Shared Function GetString2988() As String
            Return If(eir(2988), eis(2988, 41680, 10))
        End Function
        ''' <summary>
        ''' Entries 2989 through 2993 use 24, 21, 20, 18 and 19, which sum to 102. So 41690 + 102 =
        ''' 41792 is the start of GetString2994.
        ''' </summary>
        Public Shared Function GetString2989() As String
            Return If(eir(2989), eis(2989, 41690, 24))
        End Function
        Public Shared Function GetString2990() As String
            Return If(eir(2990), eis(2990, 41714, 21))
        End Function
        Public Shared Function GetString2991() As String
            Return If(eir(2991), eis(2991, 41735, 20))
        End Function
        Public Shared Function GetString2992() As String
            Return If(eir(2992), eis(2992, 41755, 18))
        End Function
        Public Shared Function GetString2993() As String
            Return If(eir(2993), eis(2993, 41773, 19))
        End Function
        ''' <summary>
        ''' Entries 2994 and 2995 use 40 and 37, so 41792 + 77 = 41869 is the start of
        ''' GetString2996. Length 40 appears again at 3012.
        ''' </summary>
        Public Shared Function GetString2994() As String
            Return If(eir(2994), eis(2994, 41792, 40))
        End Function
        Public Shared Function GetString2995() As String
            Return If(eir(2995), eis(2995, 41832, 37))
        End Function
        Public Shared Function GetString2996() As String
            Return If(eir(2996), eis(2996, 41869, 13))
        End Function
        Public Shared Function GetString2997() As String
            Return If(eir(2997), eis(2997, 41882, 6))
        End Function
        Public Shared Function GetString2998() As String
            Return If(eir(2998), eis(2998, 41888, 7))
        End Function
        Public Shared Function GetString2999() As String
            Return If(eir(2999), eis(2999, 41895, 6))
        End Function
        ''' <summary>
        ''' Entry 3000 ends at 41908. The 100 entries from 2901 through 3000 cover 40411 to 41908,
        ''' which is 1497 units, and everything from 35916 up to here covers 5992.
        ''' </summary>
        Public Shared Function GetString3000() As String
            Return If(eir(3000), eis(3000, 41901, 7))
        End Function
        ''' <summary>
        ''' The 14 entries from 3001 through 3014 span 41908 to 42106, or 198 units. Added to the
        ''' 5992 before them, the whole file covers 6190 units starting at 35916.
        ''' </summary>
        Public Shared Function GetString3001() As String
            Return If(eir(3001), eis(3001, 41908, 24))
        End Function
        Public Shared Function GetString3002() As String
            Return If(eir(3002), eis(3002, 41932, 12))
        End Function
        Public Shared Function GetString3003() As String
            Return If(eir(3003), eis(3003, 41944, 19))
        End Function
        Public Shared Function GetString3004() As String
            Return If(eir(3004), eis(3004, 41963, 15))
        End Function
        Public Shared Function GetString3005() As String
            Return If(eir(3005), eis(3005, 41978, 19))
        End Function
        Public Shared Function GetString3006() As String
            Return If(eir(3006), eis(3006, 41997, 15))
        End Function
        ''' <summary>
        ''' Entries 3007 to 3010 use 9, 3, 9 and 4. That is 25 units, so 42012 + 25 = 42037 is the
        ''' start of GetString3011.
        ''' </summary>
        Public Shared Function GetString3007() As String
            Return If(eir(3007), eis(3007, 42012, 9))
        End Function
        Public Shared Function GetString3008() As String
            Return If(eir(3008), eis(3008, 42021, 3))
        End Function
        Public Shared Function GetString3009() As String
            Return If(eir(3009), eis(3009, 42024, 9))
        End Function
        Public Shared Function GetString3010() As String
            Return If(eir(3010), eis(3010, 42033, 4))
        End Function
        Public Shared Function GetString3011() As String
            Return If(eir(3011), eis(3011, 42037, 18))
        End Function
        ''' <summary>
        ''' Entry 3012 takes 40 units: 42055 + 40 = 42095, the start of the three-unit
        ''' GetString3013.
        ''' </summary>
        Public Shared Function GetString3012() As String
            Return If(eir(3012), eis(3012, 42055, 40))
        End Function
        ''' <summary>
        ''' Entry 3013 ends at 42095 + 3 = 42098, the start passed to the final accessor.
        ''' </summary>
        Public Shared Function GetString3013() As String
            Return If(eir(3013), eis(3013, 42095, 3))
        End Function
        ''' <summary>
        ''' This is the last accessor in this block. It covers 42098 + 8 = 42106, so the block spans
        ''' 42106 − 35916 = 10190 units over 417 entries (2598 through 3014). Any entry added after
        ''' this one would start at 42106.
        ''' </summary>
        Public Shared Function GetString3014() As String
            ' No later start in this file depends on this entry. Changing its length of 8
            ' therefore shifts no other argument here; it only moves the end of the block from
            ' 42106.
            Return If(eir(3014), eis(3014, 42098, 8))
        End Function

    End Class
End Namespace

/*
 * Three sample-by-sample filters each keep a fixed delay line of past inputs and a fixed
 * coefficient table, and return the dot product of the two for every new input. All three classes
 * work the same way. DoFilter shifts the line one slot toward index 0, stores the new sample in
 * the top slot, then sums delay[j] * znum[j] over every slot. No past output is fed back, so each
 * result depends only on the latest delay.Length inputs. State lives per instance, Init rewinds it
 * to the start, and the classes share nothing with each other.
 */
namespace DORDEREX.Stress
{
	// IIR Filters

	#region IIR Filter

	//
	// Design parameters for this Chebyshev II Digital Filter
	// sampling frequency         = 1000,00 
	// lower stopband frequency   = 60.000000 
	// upper stopband frequency   = 85.000000 
	// lower passband frequency   = 49.000000 
	// upper passband frequency   = 70.000000 
	// maximum passband atten     = 0.100000 
	// minimum stopband atten     = 35.000000 
	// number of array elements   = 203 
	// LPF                        = 1 
	// HPF                        = 0 
	// BPF                        = 1 
	// BSF                        = 0 
	// bilinear transformation    = 1 
	//

	
	internal class IIR285Filter
	{
		/// <summary>
		/// Index 0 holds the oldest retained input and index 202 the newest. A new instance already
		/// starts as all zeros, as C# arrays do.
		/// </summary>
		double [] delay = new double[203];		// delay[l] is w[n - l]
		/// <summary>
		/// DoFilter reads znum[0] through znum[tapCount], so the table needs at least tapCount + 1
		/// entries. znum[j] weights delay[j], so the last entry applies to the current input and
		/// the first to the input 202 calls earlier.
		/// </summary>
		double [] znum = new double[] { 
										-4.0355379E-031, 7.4610771E-031, -2.8949044E-030, 1.8906976E-029, 2.8514842E-029, 
										4.2006273E-029, 6.0597383E-029, 8.5727685E-029, 1.1901068E-028, 1.6210677E-028, 
										2.1646856E-028, 2.8288447E-028, 3.6071379E-028, 4.4666116E-028, 5.3287885E-028, 
										6.0410777E-028, 6.3346963E-028, 5.7640185E-028, 3.6208412E-028, -1.1845427E-028, 
										-1.0285205E-027, -2.6073539E-027, -5.1983199E-027, -9.2848214E-027, -1.5534706E-026, 
										-2.4853147E-026, -3.8442446E-026, -5.7864463E-026, -8.5096949E-026, -1.2256788E-025, 
										-1.73141E-025, -2.4000943E-025, -3.264301E-025, -4.3519771E-025, -5.6770813E-025, 
										-7.2239494E-025, -8.9223202E-025, -1.0608754E-024, -1.1968621E-024, -1.2450862E-024, 
										-1.1145321E-024, -6.609604E-025, 3.3707521E-025, 2.2108189E-024, 5.4447262E-024, 
										1.0733042E-023, 1.905171E-023, 3.1747071E-023, 5.0641123E-023, 7.8149966E-023, 
										1.1740647E-022, 1.7236905E-022, 2.4788401E-022, 3.4964656E-022, 4.8397256E-022, 
										6.5724444E-022, 8.7482527E-022, 1.1391375E-021, 1.4464681E-021, 1.7818806E-021, 
										2.1113722E-021, 2.3701043E-021, 2.4451382E-021, 2.1506276E-021, 1.1928561E-021, 
										-8.7812027E-022, -4.7340895E-021, -1.1355946E-020, -2.2147206E-020, -3.9077987E-020, 
										-6.4862113E-020, -1.0316658E-019, -1.5884605E-019, -2.3818359E-019, -3.4910043E-019, 
										-5.0126751E-019, -7.0600718E-019, -9.7580522E-019, -1.323156E-018, -1.7583224E-018, 
										-2.2853957E-018, -2.8957694E-018, -3.5577744E-018, -4.20074E-018, -4.6911181E-018, 
										-4.79752E-018, -4.140555E-018, -2.1222374E-018, 2.1715076E-018, 1.0102933E-017, 
										2.3657846E-017, 4.5673336E-017, 8.0125974E-017, 1.324854E-016, 2.1013099E-016, 
										3.2281582E-016, 4.831389E-016, 7.0694829E-016, 1.0135379E-015, 1.4254091E-015, 
										1.967231E-015, 2.6634361E-015, 3.5336021E-015, 4.5843743E-015, 5.7961375E-015, 
										7.101907E-015, 8.354939E-015, 9.2803037E-015, 9.4040879E-015, 7.9519773E-015, 
										3.7067396E-015, -5.1883114E-015, -2.1495187E-014, -4.9233642E-014, -9.4137941E-014, 
										-1.6423367E-013, -2.7054343E-013, -4.2791547E-013, -6.559412E-013, -9.798804E-013, 
										-1.4314343E-012, -2.0490852E-012, -2.8775343E-012, -3.9654939E-012, -5.3606857E-012, 
										-7.1003248E-012, -9.1945673E-012, -1.1599296E-011, -1.4173137E-011, -1.6611655E-011, 
										-1.834914E-011, -1.8415265E-011, -1.5230067E-011, -6.3162499E-012, 1.2096953E-011, 
										4.5608867E-011, 1.0235547E-010, 1.9392539E-010, 3.3651416E-010, 5.5233235E-010, 
										8.712527E-010, 1.3326239E-009, 1.9870811E-009, 2.8980242E-009, 4.1421871E-009, 
										5.8083403E-009, 7.9926126E-009, 1.0788098E-008, 1.4265259E-008, 1.8438016E-008, 
										2.3208193E-008, 2.8278017E-008, 3.3016428E-008, 3.6259937E-008, 3.6022442E-008, 
										2.9080797E-008, 1.0394148E-008, -2.7694465E-008, -9.6534865E-008, -2.1259226E-007, 
										-3.9928398E-007, -6.8928864E-007, -1.1273553E-006, -1.7735766E-006, -2.7069717E-006, 
										-4.029026E-006, -5.8665089E-006, -8.3723862E-006, -1.1722876E-005, -1.6107555E-005, 
										-2.1707789E-005, -2.8656387E-005, -3.696816E-005, -4.6426541E-005, -5.6405482E-005, 
										-6.559791E-005, -7.1611975E-005, -7.0383659E-005, -5.533917E-005, -1.6223062E-005, 
										6.2510681E-005, 0.00020386514, 0.00044115784, 0.00082170313, 0.0014114309, 0.0023004894, 
										0.0036097468, 0.0054978653, 0.0081682128, 0.011874214, 0.016920717, 0.023657388, 
										0.032457847, 0.043674917, 0.057557633, 0.074109055, 0.092854949, 0.11248132, 
										0.13028295, 0.14134491, 0.13375525, 0.10703406, 0
									   };

		/// <summary>
		/// Both arrays come from field initializers, so nothing else has to run before DoFilter.
		/// Init only matters when a filter that has already run must restart.
		/// </summary>
		public IIR285Filter()
		{
		}

		// initialise additional filter attributes
		public void Init()
		{
			// clear filter's delay line
			for (int i=0; i<delay.Length; i++)
				delay[i] = 0.0;
		}
		
		/// <summary>
		/// Each call costs tapCount copies plus tapCount + 1 multiply-adds. Example from a cleared
		/// line: feeding 1 and then zeros returns znum[202], znum[201], ..., znum[0] and then 0, so
		/// the impulse response is the table read backwards.
		/// </summary>
		public double DoFilter(double invar)  /* invar is the input signal */
		{
			int j;
			// Must equal delay.Length - 1. A larger value throws IndexOutOfRangeException, and a
			// smaller one leaves the upper slots unused.
			int tapCount = 202;
			double outvar;
	
			// shuffle the delay line
			for (j = 0; j <= tapCount - 1; j++)
				delay[j] = delay[j + 1];
			// Stored after the shift on purpose. Doing it first would let the copy loop put this
			// sample into slot 201 as well and lose the previous one.
			delay[tapCount] = invar;
	
			// do weighted sum of delay line information
			outvar = 0;
			// Runs to tapCount inclusive so the sample just written is part of the sum.
			for (j = 0; j <= tapCount; j++)
				outvar = outvar + delay[j] * znum[j];
	
			// return output value
			return outvar;
		}
	}

	//
	// Design parameters for this Butterworth Digital Filter
	// sampling frequency         = 3200.000000 
	// lower stopband frequency   = 0.500000 
	// lower passband frequency   = 1.000000 
	// number of array elements   = 103 
	// LPF                        = 0 
	// HPF                        = 1 
	// BPF                        = 0 
	// BSF                        = 0 
	// bilinear transformation    = 1 
	//
	internal class IIR40BHFilter
	{
		/// <summary>
		/// Same layout as the other filters: 103 slots, with the oldest input at index 0 and the
		/// newest at index 102.
		/// </summary>
		double [] delay = new double[103];		// delay[l] is w[n - l]
		/// <summary>
		/// DoFilter reads one entry per delay slot, so this table must hold at least 103 values.
		/// </summary>
		double [] znum = new double[] { 
										  1.9190327E-009, 4.132245E-009, 2.1647608E-008, -4.8662906E-008, -3.8874399E-007, 
										  -1.6561392E-006, -3.9652661E-006, -6.1563811E-006, -5.6810436E-006, 7.8573201E-007, 
										  1.5795725E-005, 3.8816113E-005, 6.3930903E-005, 7.8885917E-005, 6.6947565E-005, 
										  1.2439065E-005, -9.0611815E-005, -0.00022920356, -0.00036564031, -0.00044001675, 
										  -0.0003840766, -0.00014597158, 0.00027960475, 0.00082622876, 0.0013481748, 0.0016410978, 
										  0.0014944187, 0.00076760895, -0.00052963322, -0.0021819825, -0.0037671729, -0.004727959, 
										  -0.0045162338, -0.0027821973, 0.00044238036, 0.0046304877, 0.0087738116, 0.011555764, 
										  0.011671763, 0.0082355298, 0.0011694813, -0.0085399292, -0.018825134, -0.026811974, 
										  -0.029365206, -0.023805062, -0.008633018, 0.015919164, 0.047678332, 0.082746445, 0.1161322, 
										  0.1426787, 0.15808617, 0.15979528, 0.14752246, 0.12331928, 0.091141358, 0.056030618, 
										  0.023104773, -0.0034122779, -0.020905427, -0.028687373, -0.027883608, -0.020951019, -0.010978178, 
										  -0.00095176981, 0.0068396676, 0.011148104, 0.011815053, 0.0095648497, 0.0056363549, 0.0013713813, 
										  -0.0021319333, -0.0042289061, -0.0047779848, -0.0040528104, -0.0025701414, -0.00089760145, 
										  0.00050371413, 0.0013687144, 0.0016429818, 0.0014378313, 0.00095358457, 0.0004005964, -5.9559836E-005, 
										  -0.0003420911, -0.00043726924, -0.00038836711, -0.00026181533, -0.00012067938, -8.1544869E-006, 
										  5.7362291E-005, 7.8108645E-005, 6.8176126E-005, 4.450242E-005, 2.0548723E-005, 3.6431835E-006, 
										  -4.6050273E-006, -6.2121118E-006, -4.4465034E-006, -2.0821013E-006, -5.8965158E-007, 
										  -1.1063223E-007
									  };

		public IIR40BHFilter() 
		{
		}

		// initialise additional filter attributes
		public void Init()
		{
			// clear filter's delay line
			for (int i=0; i<delay.Length; i++)
				delay[i] = 0.0;
		}
		
		/// <summary>
		/// Same shift-then-sum scheme as IIR285Filter.DoFilter, over 103 slots. Example from a
		/// cleared line: inputs 2 then 3 return 2*znum[102] and then 2*znum[101] + 3*znum[102].
		/// </summary>
		public double DoFilter(double invar)  /* invar is the input signal */
		{
			int j;
			// Tied to delay.Length - 1 (102), so change both together.
			int tapCount = 102;
			double outvar;
	
			// shuffle the delay line
			for (j = 0; j <= tapCount - 1; j++)
				delay[j] = delay[j + 1];
			// Written after the shift, for the same reason as in the 203-slot filter.
			delay[tapCount] = invar;
	
			// do weighted sum of delay line information
			outvar = 0;
			// Includes j = tapCount, the slot holding the current input.
			for (j = 0; j <= tapCount; j++)
				outvar = outvar + delay[j] * znum[j];
	
			// return output value
			return outvar;
		}
	}

	#endregion

	#region FIR Filter

	//
	// FIR Filter Parameters
	// LPF:
	// fn = 400.000000 fp = 4000.000000 deltaP = 0.200000 deltaS = 0.020000 
	//
	// HPF:
	// fn = 2000.000000 fp = 1000.000000 deltaP = 0.100000 deltaS = 0.010000 
	//
	internal class IIR32HanningFilter
	{
		/// <summary>
		/// 100 slots, with index 0 the oldest input and index 99 the newest.
		/// </summary>
		double [] delay = new double[100];		// delay[l] is w[n - l]
		/// <summary>
		/// Needs at least 100 entries, one per delay slot, or the summing loop throws.
		/// </summary>
		double [] znum = new double[] { 
										  0, 4.0154884E-006, 6.702139E-006, -9.2895181E-006, -5.886413E-005, -0.00014573883, 
										  -0.00025606176, -0.00035699559, -0.00040173886, -0.00034077522, -0.00013729137, 
										  0.00021684931, 0.00068901322, 0.0012018099, 0.0016401158, 0.0018697483, 0.0017656471, 
										  0.0012447018, 0.00029635888, -0.00099659335, -0.0024537883, -0.0038138073, 
										  -0.0047718549, -0.0050344846, -0.0043829848, -0.0027338661, -0.00018363737, 
										  0.0029737938, 0.0062651388, 0.0090935424, 0.01082772, 0.010913095, 0.0089880458, 
										  0.0049852787, -0.00080148739, -0.0077016044, -0.014711486, -0.020598454, -0.024054357, 
										  -0.023879751, -0.019172693, -0.0094934014, 0.0050224066, 0.023622465, 0.044980347, 
										  0.067320239, 0.088610514, 0.10680158, 0.12007598, 0.1270759, 0.1270759, 0.12007598, 
										  0.10680158, 0.088610514, 0.067320239, 0.044980347, 0.023622465, 0.0050224066, 
										  -0.0094934014, -0.019172693, -0.023879751, -0.024054357, -0.020598454, -0.014711486, 
										  -0.0077016044, -0.00080148739, 0.0049852787, 0.0089880458, 0.010913095, 0.01082772, 
										  0.0090935424, 0.0062651388, 0.0029737938, -0.00018363737, -0.0027338661, -0.0043829848, 
										  -0.0050344846, -0.0047718549, -0.0038138073, -0.0024537883, -0.00099659335, 
										  0.00029635888, 0.0012447018, 0.0017656471, 0.0018697483, 0.0016401158, 0.0012018099, 
										  0.00068901322, 0.00021684931, -0.00013729137, -0.00034077522, -0.00040173886, 
										  -0.00035699559, -0.00025606176, -0.00014573883, -5.886413E-005, -9.2895181E-006, 
										  6.702139E-006, 4.0154884E-006, 0
									  };


		/// <summary>
		/// Empty, because the arrays are set by their initializers.
		/// </summary>
		public IIR32HanningFilter()
		{
		}

		// initialise additional filter attributes
		public void Init()
		{
			// clear filter's delay line
			for (int i=0; i<delay.Length; i++)
				delay[i] = 0.0;
		}

		/// <summary>
		/// Returns the weighted sum of the last 100 inputs, counting this one. Until 100 inputs
		/// have arrived, the untouched slots still hold the zeros from construction or Init.
		/// </summary>
		public double DoFilter(double invar)  // invar is the input signal 
		{
			int j;
			// Must be delay.Length - 1, because the shift loop and the sum both index up to it.
			int tapCount = 99;
			double outvar;
	
			// shuffle the delay line
			for (j = 0; j <= tapCount - 1; j++)
				delay[j] = delay[j + 1];
			// The newest input goes in the top slot after the shift, so znum[99] weights it.
			delay[tapCount] = invar;
	
			// do weighted sum of delay line information
			outvar = 0;
			for (j = 0; j <= tapCount; j++)
				outvar = outvar + delay[j] * znum[j];
	
			// return output value
			return outvar;
		}
	}

	#endregion

}

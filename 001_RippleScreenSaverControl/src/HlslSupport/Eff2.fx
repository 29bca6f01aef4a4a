// Eff2: 雨粒ひとつの波紋 (EffectRainRipple)、time 0 から 1 で一つの輪が広がる
Texture2D input : register(t0);
SamplerState inputSampler : register(s0);
float centerX : register(c0);
float centerY : register(c1);
float time : register(c2);
float speed : register(c3);
float intensity : register(c4);
float lighting : register(c5);

// wine の D3DCompile には sin が無いので、一周期の正弦を放物線で近似する
float4 main(float2 uv : TEXCOORD) : COLOR
{
    float2 dir = uv - float2(centerX, centerY);
    float dist = length(dir) + 0.0001;
    // 半径 time * speed の輪の幅の中だけが揺れる
    float d = clamp((dist - time * speed) * 40 / 3.14159, -1, 1);
    float wave = -4 * d * (1 - max(d, -d));
    float4 color = input.Sample(inputSampler, uv + dir / dist * wave * intensity);
    color.rgb *= 1 + wave * intensity * lighting;
    return color;
}

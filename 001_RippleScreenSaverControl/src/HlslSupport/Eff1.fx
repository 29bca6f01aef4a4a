// Eff1: 中心のまわりに途切れず続く波紋 (EffectEndlessRipple)
Texture2D input : register(t0);
SamplerState inputSampler : register(s0);
float centerX : register(c0);
float centerY : register(c1);
float time : register(c2);
float speed : register(c3);
float intensity : register(c4);
float lighting : register(c5);

// wine の D3DCompile には sin が無いので、正弦を放物線でつないだ波で近似する
float4 main(float2 uv : TEXCOORD) : COLOR
{
    float2 dir = uv - float2(centerX, centerY);
    float dist = length(dir) + 0.0001;
    // 時間とともに外へ進む輪の列
    float t = (dist - time) * speed * 0.15915;
    t = (t - floor(t)) * 2 - 1;
    float wave = -4 * t * (1 - max(t, -t));
    float4 color = input.Sample(inputSampler, uv + dir / dist * wave * intensity);
    color.rgb *= 1 + wave * intensity * lighting;
    return color;
}
